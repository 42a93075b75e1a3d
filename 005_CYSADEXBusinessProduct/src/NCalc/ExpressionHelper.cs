/*
 * Wraps one NCalc expression, lists the bracketed parameter references in its text, and evaluates
 * it against a product and ordercode context that expression functions can read and change. Each
 * Evaluate* call first stores the parent product, the ordercodes, the child and the target
 * property in instance fields, then runs the expression. NCalc raises EvaluateFunction for each
 * custom function call, and the handler dispatches by name to private helpers that read those
 * fields. Composite values such as validation results, arrays, key/value pairs and dictionaries
 * leave the expression as base64 strings of DataContractSerializer XML. The static
 * ValidateFunction returns typed placeholder results so an expression can be checked without a
 * product, and the remaining helpers are goal-seek, humid-air and air/water heat-balance solvers.
 */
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
using System.Threading.Tasks;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using CYSADEX.Core.CrossPlatform.Transporters;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using NLog;
using NCalc;

namespace CYSADEX.Business.Product.NCalc
{
    /// <summary>
    /// Holds the context of one evaluation in mutable fields, so one instance serves one evaluation
    /// at a time; Dispose unhooks the function handler from the expression.
    /// </summary>
    public class ExpressionHelper : IDisposable
    {
        #region fields

        /// <summary>
        /// Shared NLog logger: parameter-parsing and validation errors are logged here, and so are
        /// the debug traces of the solvers.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ExpressionHelper).FullName);
        /// <summary>
        /// Passed as the first format argument of every solver debug message.
        /// </summary>
        private static readonly string LogTypeName = nameof(ExpressionHelper);
        /// <summary>
        /// Matches a bracketed reference such as [Tin] or [Tin#ValueMax]: one or more letters,
        /// digits, Greek letters, whitespace, backslashes or the listed symbols, optionally
        /// followed by # and one name from GetValidParameterSources. Because # is not in the
        /// character class, a reference with an unlisted suffix such as [Tin#Other] does not match
        /// at all. Value comes before ValueMin in the alternation, but the regex backtracks when
        /// #Value is not followed by ], so [Tin#ValueMin] still matches as a whole.
        /// </summary>
        private static readonly Regex PARAMETER_REGEX = new Regex(@"\[[A-Za-z0-9+×½°Ø,_\\\s\p{IsGreekandCoptic}]+(#" + string.Join(@"|#", GetValidParameterSources()) + @")?\]", RegexOptions.Compiled | RegexOptions.CultureInvariant);
        /// <summary>
        /// All methods of this type, public or not, read once by reflection; ValidateFunction looks
        /// custom function names up here by method name to check argument counts and return types.
        /// </summary>
        private static readonly IEnumerable<MethodInfo> METHODS = typeof(ExpressionHelper).GetRuntimeMethods();

        /// <summary>
        /// Parsed once in the constructor and reused for every evaluation; its EvaluateFunction
        /// event is routed to this instance until Dispose.
        /// </summary>
        private Expression _Expression;
        /// <summary>
        /// Map from each bracketed reference to its qualified form, computed once from the
        /// constructor's text.
        /// </summary>
        private ReadOnlyDictionary<string, string> _ExpressionParameters;

        // Work Fields
        private IProduct _CurrentProduct;
        /// <summary>
        /// Set only by the EvaluateWithChild overload that takes a product; the strategy and
        /// property synchronisation functions dereference it.
        /// </summary>
        private IProduct _ChildProduct;
        /// <summary>
        /// Read by the OC functions; it usually equals _CurrentProduct.Ordercode, but
        /// EvaluateWithOrderCode can point it at a different ordercode.
        /// </summary>
        private IOrderCode _CurrentOrdercode;
        /// <summary>
        /// Written by AdaptOrdercode, SetChildCurrentSignature and SynchronizeChildOption; set by
        /// both EvaluateWithChild overloads and by EvaluateWithOrderCode.
        /// </summary>
        private IOrderCode _ChildOrdercode;
        /// <summary>
        /// Set only by EvaluateIConvertible, possibly to null; GetTargetPropertyUnit and
        /// EnforceUpdateValues check it for null before use.
        /// </summary>
        private ITechnicalProperty _CurrentTargetProperty;
        /// <summary>
        /// Backs the Translate and TranslateFormat expression functions.
        /// </summary>
        private ITranslatingService _translationService;
        /// <summary>
        /// Makes a second Dispose call a no-op.
        /// </summary>
        private bool _Disposed;

        #endregion

        public ExpressionHelper(string expressionString, ITranslatingService translationService)
        {
            // GetExpressionParameters catches its own errors, so a text it cannot scan, such as
            // null, yields an empty read-only map here instead of an exception.
            _ExpressionParameters = new ReadOnlyDictionary<string, string>(GetExpressionParameters(expressionString));
            _Expression = new Expression(expressionString);
            // This subscription is what lets calls such as GetOCPart('A') in the expression reach
            // the private helpers and the context fields; Dispose removes it again.
            _Expression.EvaluateFunction += EvaluateFunction;
            _translationService = translationService;
        }

        /// <summary>
        /// Read-only view for callers, for example Tin mapped to Tin#Value; it returns null after
        /// Dispose.
        /// </summary>
        public ReadOnlyDictionary<string, string> ExpressionParameters => _ExpressionParameters;

        /// <summary>
        /// Suffixes allowed after # in a reference. The list is joined into PARAMETER_REGEX when
        /// the type initialises, so adding a TechnicalPropertyTarget here changes which references
        /// are recognised.
        /// </summary>
        private static List<string> GetValidParameterSources() =>
            new List<string>
            {
                    TechnicalPropertyTarget.Value.ToString(),
                    TechnicalPropertyTarget.ValueMin.ToString(),
                    TechnicalPropertyTarget.ValueMax.ToString(),
                    TechnicalPropertyTarget.ValueMinWarn.ToString(),
                    TechnicalPropertyTarget.ValueMaxWarn.ToString(),
                    TechnicalPropertyTarget.Precision.ToString(),
                    TechnicalPropertyTarget.ValueThresholdLower.ToString(),
                    TechnicalPropertyTarget.ValueThresholdUpper.ToString(),
                    TechnicalPropertyTarget.ValueDefault.ToString()
            };

        /// <summary>
        /// Scans the text with PARAMETER_REGEX and maps each distinct reference, without its
        /// brackets, to a qualified form: a reference with a #suffix maps to itself, and any other
        /// gets #Value appended. For "[Tin] * 2 + [Tin#ValueMax] - [Tin]" the result is Tin mapped
        /// to Tin#Value and Tin#ValueMax mapped to itself.
        /// </summary>
        public static Dictionary<string, string> GetExpressionParameters(string expression)
        {
            var parameters = new List<string>();
            var properties = new Dictionary<string, string>();
            try
            {
                foreach (var match in PARAMETER_REGEX.Matches(expression).OfType<Match>())
                {
                    // A match cannot contain an inner bracket, so trimming brackets from both ends
                    // strips only the enclosing pair.
                    var parameter = match.Value.Trim('[', ']');
                    parameters.Add(parameter);
                    // A repeated reference keeps its first entry, so the Add below never sees a
                    // duplicate key.
                    if (properties.ContainsKey(parameter))
                    {
                        continue;
                    }

                    // Any # in a match must be the suffix separator, because the name part of the
                    // pattern does not allow #.
                    string value = parameter.Contains('#') ? parameter : parameter + @"#Value";
                    properties.Add(parameter, value);
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled)
                    Log.Error(ex);
                // On any failure, including a null text rejected by Regex.Matches, the caller gets
                // an empty map rather than a partial one.
                properties = new Dictionary<string, string>();
            }
            return properties;
        }

        /// <summary>
        /// Runs the expression only for its side effects on the child ordercode, and the result is
        /// discarded. _ChildProduct is not touched, so it keeps whatever an earlier call stored.
        /// </summary>
        public void EvaluateWithChild(IProduct parentProduct, IOrderCode childOC)
        {
            _CurrentProduct = parentProduct;
            _CurrentOrdercode = parentProduct.Ordercode;
            _ChildOrdercode = childOC;

            // Functions such as AdaptOrdercode and SetChildCurrentSignature write into
            // _ChildOrdercode during this call.
            _Expression.Evaluate();
        }

        /// <summary>
        /// Like the ordercode overload, but it also stores the child product, which
        /// CheckParentStrategyAndSetChildStrategy and the Synchronize and SetChild property
        /// functions need; the child's ordercode is taken from that product.
        /// </summary>
        public void EvaluateWithChild(IProduct parentProduct, IProduct childProduct)
        {
            _CurrentProduct = parentProduct;
            _CurrentOrdercode = parentProduct.Ordercode;
            _ChildProduct = childProduct;
            _ChildOrdercode = childProduct.Ordercode;

            _Expression.Evaluate();
        }

        /// <summary>
        /// Evaluates with an explicit ordercode pair and leaves _CurrentProduct as an earlier call
        /// set it. The Acc, property and strategy functions therefore read that earlier product,
        /// while the OC functions read selectedOc. The cast throws InvalidCastException when the
        /// result is not IConvertible.
        /// </summary>
        public IConvertible EvaluateWithOrderCode(IOrderCode selectedOc, IOrderCode childOc)
        {
            _CurrentOrdercode = selectedOc;
            _ChildOrdercode = childOc;
            return (IConvertible)_Expression.Evaluate();
        }

        /// <summary>
        /// Main entry point: stores the product, its ordercode and the optional target property,
        /// installs the caller's variable values or clears the old ones, then evaluates.
        /// </summary>
        public IConvertible EvaluateIConvertible(IProduct product, Dictionary<string, object> parameters = null, ITechnicalProperty targetProperty = null)
        {
            _CurrentProduct = product;
            _CurrentOrdercode = product.Ordercode;
            _CurrentTargetProperty = targetProperty;
            if (parameters != null)
            {
                // The caller's dictionary becomes the expression's variable set for this and later
                // evaluations until it is replaced or cleared.
                _Expression.Parameters = parameters;
            }
            else
            {
                // The expression object is reused, so without this clear the variable values of
                // the previous call would still resolve.
                _Expression.Parameters.Clear();
            }

            // A null result passes the cast; a result that is not IConvertible throws
            // InvalidCastException.
            return (IConvertible)_Expression.Evaluate();
        }

        /// <summary>
        /// NCalc calls this for each function it does not know, passing the name and the
        /// unevaluated argument expressions. Each case evaluates its arguments and unboxes them
        /// with direct casts, so an argument must evaluate to exactly the cast type: a (double)
        /// cast on a boxed int throws InvalidCastException, and GUID arguments must be strings that
        /// Guid.Parse accepts. A name with no case leaves args.Result unset.
        /// </summary>
        private void EvaluateFunction(string name, FunctionArgs args)
        {
            switch (name)
            {
                case "AdaptOrdercode":
                    // Part key first, then option key; the same pair of keys addresses the option
                    // in both the parent and the child ordercode.
                    args.Result = AdaptOrdercode((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetOCSerieAlias":
                    args.Result = GetOCSerieAlias();
                    break;
                case "GetMarketArea":
                    args.Result = GetMarketArea();
                    break;
                case "GetCountry":
                    args.Result = GetCountry();
                    break;
                case "GetAccOCSerieAlias":
                    // Accessory functions take the accessory group id as a GUID string in their
                    // first argument.
                    args.Result = GetAccOCSerieAlias(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "GetOCSerie":
                    args.Result = GetOCSerie();
                    break;
                case "GetAccOCSerie":
                    args.Result = GetAccOCSerie(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "GetOCPart":
                    // Part functions take only the part key; the option functions below add an
                    // option key.
                    args.Result = GetOCPart((string)args.Parameters[0].Evaluate());
                    break;
                case "GetAccOCPart":
                    args.Result = GetAccOCPart(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetOCOption":
                    args.Result = GetOCOption((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetAccOCOption":
                    args.Result = GetAccOCOption(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "GetSignatureAsInt":
                    args.Result = GetSignatureAsInt((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetAccSignatureAsInt":
                    args.Result = GetAccSignatureAsInt(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "GetSignatureAsString":
                    // The ?? turns a null presentation into an empty string, so this function
                    // hands a string back to the expression even then.
                    args.Result = GetSignatureAsString((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate()) ?? string.Empty;
                    break;
                case "GetAccSignatureAsString":
                    args.Result = GetAccSignatureAsString(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate()) ?? string.Empty;
                    break;
                case "GetSignatureAsStringOrEmpty":
                    args.Result = GetSignatureAsStringOrEmpty((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate()) ?? string.Empty;
                    break;
                case "GetAccSignatureAsStringOrEmpty":
                    args.Result = GetAccSignatureAsStringOrEmpty(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate()) ?? string.Empty;
                    break;
                case "GetSignatureValueAsInt":
                    args.Result = GetSignatureValueAsInt((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetAccSignatureValueAsInt":
                    args.Result = GetAccSignatureValueAsInt(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "GetSignatureValueAsDouble":
                    args.Result = GetSignatureValueAsDouble((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetAccSignatureValueAsDouble":
                    args.Result = GetAccSignatureValueAsDouble(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "GetSignatureValueAsString":
                    args.Result = GetSignatureValueAsString((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate()) ?? string.Empty;
                    break;
                case "GetAccSignatureValueAsString":
                    args.Result = GetAccSignatureValueAsString(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate()) ?? string.Empty;
                    break;
                case "GetSignatureKey":
                    args.Result = GetSignatureKey((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate()) ?? string.Empty;
                    break;
                case "GetAccSignatureKey":
                    args.Result = GetAccSignatureKey(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate()) ?? string.Empty;
                    break;
                case "SignatureStartsWith":
                    // The argument order is part key, option key, then the prefix to test for.
                    args.Result = SignatureStartsWith((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "OCContainsSig":
                    // Takes only the presentation to look for; each selectable or visible option
                    // of the current ordercode is searched.
                    args.Result = OCContainsSig((string)args.Parameters[0].Evaluate());
                    break;
                case "AccOCContainsSig":
                    args.Result = AccOCContainsSig(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate());
                    break;
                case "OCPartContainsSig":
                    // The signature presentation comes before the part key here.
                    args.Result = OCPartContainsSig((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "AccOCPartContainsSig":
                    args.Result = AccOCPartContainsSig(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "OCPartContainsString":
                    // Here the part key comes first, then the search string.
                    args.Result = OCPartContainsString((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate());
                    break;
                case "AccOCPartContainsString":
                    args.Result = AccOCPartContainsString(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "SplittedByIndex":
                    // The index must evaluate to an int, because (int) unboxing rejects a double
                    // such as 1.0.
                    args.Result = SplittedByIndex((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate(), (int)args.Parameters[3].Evaluate());
                    break;
                case "AccSplittedByIndex":
                    args.Result = AccSplittedByIndex(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate(), (string)args.Parameters[3].Evaluate(), (int)args.Parameters[4].Evaluate());
                    break;
                case "SplittedValueByIndex":
                    args.Result = SplittedValueByIndex((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate(), (int)args.Parameters[3].Evaluate());
                    break;
                case "AccSplittedValueByIndex":
                    args.Result = AccSplittedValueByIndex(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate(), (string)args.Parameters[3].Evaluate(), (int)args.Parameters[4].Evaluate());
                    break;
                case "CheckParentStrategyAndSetChildStrategy":
                    // The first argument is the text true or false for bool.Parse; the second is a
                    // base64 dictionary string of the type CreateDictWithKeyTypeString produces.
                    var shouldSynchronizeInputs = bool.Parse((string)args.Parameters[0].Evaluate());
                    var parentStrategyIdToChildStrategyIdsString = (string)args.Parameters[1].Evaluate();
                    args.Result = CheckParentStrategyAndSetChildStrategy(shouldSynchronizeInputs, parentStrategyIdToChildStrategyIdsString);
                    break;
                case "GetSerieIDfromProduct":
                    args.Result = GetSerieIDfromProduct();
                    break;
                case "CurrentLanguage":
                    // A null language object gives null through the ?. operator; an object of any
                    // type other than Support makes the cast throw.
                    args.Result = ((Support)SettingsTransporter.GetLanguage())?.Presentation;
                    break;
                case "GoalSeek":
                    // The seven arguments are the target property id, the goal, the variable
                    // property id, the variable's minimum and maximum, the precision and the
                    // iteration limit.
                    var targetId = Guid.Parse((string) args.Parameters[0].Evaluate());
                    var targetGoal = (int) args.Parameters[1].Evaluate();
                    var variableId = Guid.Parse((string) args.Parameters[2].Evaluate());
                    var variableMin = Convert.ToDouble(args.Parameters[3].Evaluate());
                    var variableMax = Convert.ToDouble(args.Parameters[4].Evaluate());
                    var precision = (double) args.Parameters[5].Evaluate();
                    var iterMax = (int) args.Parameters[6].Evaluate();
                    // Served by GoalSeek3, the variant that uses the goal passed in and disposes
                    // its clones on both exits.
                    args.Result = GoalSeek3(targetId, targetGoal, variableId, variableMin, variableMax, precision, iterMax);
                    break;

                #region dew point temperature

                case "DewPointTemperature":
                    // All three arguments must be doubles: dry temperature, relative humidity in
                    // percent and air pressure, in the order DewPointTemperature declares them.
                    args.Result = DewPointTemperature((double)args.Parameters[0].Evaluate(),
                        (double)args.Parameters[1].Evaluate(),
                        (double)args.Parameters[2].Evaluate());
                    break;

                #endregion

                #region Rho_W

                case "RhoW":
                    // The single-argument water property functions take a temperature that must
                    // evaluate to a double.
                    args.Result = RhoW((double) args.Parameters[0].Evaluate());
                    break;

                #endregion

                #region Eta_W

                case "EtaW":
                    args.Result = EtaW((double) args.Parameters[0].Evaluate());
                    break;

                #endregion

                #region C_W

                case "CW":
                    args.Result = CW((double) args.Parameters[0].Evaluate());
                    break;

                #endregion

                #region Nue_W

                case "NueW":
                    args.Result = NueW((double) args.Parameters[0].Evaluate());
                    break;

                #endregion

                #region Lamb_W

                case "LambW":
                    args.Result = LambW((double) args.Parameters[0].Evaluate());
                    break;

                #endregion

                #region Fenchttemp

                case "Feuchttemp":
                    args.Result = Feuchttemp((double)args.Parameters[0].Evaluate(),
                        (double) args.Parameters[1].Evaluate(),
                        (double) args.Parameters[2].Evaluate());
                    break;

                #endregion

                #region WT_WASSERDURCHSATZ

                case "WT_WaterFlowIterated":
                    // Seven doubles in the order of WT_WaterFlowIterated's parameters; an integer
                    // literal fails the (double) unboxing.
                    args.Result = WT_WaterFlowIterated((double) args.Parameters[0].Evaluate(), (double) args.Parameters[1].Evaluate(), (double) args.Parameters[2].Evaluate(), (double) args.Parameters[3].Evaluate(), (double) args.Parameters[4].Evaluate(), (double) args.Parameters[5].Evaluate(), (double) args.Parameters[6].Evaluate());
                    break;

                #endregion

                #region WL_WASSERDURCHSATZ

                case "WL_WaterFlowIterated":
                    // Fourteen doubles in the order of WL_WaterFlowIterated's parameters, ending
                    // with the six k coefficients of the Fw term.
                    args.Result = WL_WaterFlowIterated((double) args.Parameters[0].Evaluate(), (double) args.Parameters[1].Evaluate(), (double) args.Parameters[2].Evaluate(), (double) args.Parameters[3].Evaluate(), (double) args.Parameters[4].Evaluate(), (double) args.Parameters[5].Evaluate(), (double) args.Parameters[6].Evaluate(), (double) args.Parameters[7].Evaluate(), (double) args.Parameters[8].Evaluate(), (double) args.Parameters[9].Evaluate(), (double) args.Parameters[10].Evaluate(), (double) args.Parameters[11].Evaluate(), (double) args.Parameters[12].Evaluate(), (double) args.Parameters[13].Evaluate());
                    break;

                #endregion

                #region WX_WASSERRUECK

                case "Wx_WaterReturnIterated":
                    // Seven doubles; unlike the flow solvers, the fourth argument is the known
                    // water flow and the result is a return temperature.
                    args.Result = Wx_WaterReturnIterated((double) args.Parameters[0].Evaluate(), (double) args.Parameters[1].Evaluate(), (double) args.Parameters[2].Evaluate(), (double) args.Parameters[3].Evaluate(), (double) args.Parameters[4].Evaluate(), (double) args.Parameters[5].Evaluate(), (double) args.Parameters[6].Evaluate());
                    break;

                case "Wx_WaterReturn":
                    // Arguments are airIn, airOut, waterTempIn and dtLog, in that order.
                    args.Result = Wx_WaterReturn((double) args.Parameters[0].Evaluate(), (double) args.Parameters[1].Evaluate(), (double) args.Parameters[2].Evaluate(), (double) args.Parameters[3].Evaluate());
                    break;

                #endregion

                #region WLTauschernennleistung
                
                case "WL_WaterFlowFromCapaIterated":
                    // Fourteen doubles; the fourth is the required capacity, not a water outlet
                    // temperature.
                    args.Result = WL_WaterFlowFromCapaIterated((double)args.Parameters[0].Evaluate(), (double)args.Parameters[1].Evaluate(), (double)args.Parameters[2].Evaluate(),
                        (double)args.Parameters[3].Evaluate(), (double)args.Parameters[4].Evaluate(), (double)args.Parameters[5].Evaluate(), (double)args.Parameters[6].Evaluate(),
                        (double)args.Parameters[7].Evaluate(), (double)args.Parameters[8].Evaluate(), (double)args.Parameters[9].Evaluate(), (double)args.Parameters[10].Evaluate(),
                        (double)args.Parameters[11].Evaluate(), (double)args.Parameters[12].Evaluate(), (double)args.Parameters[13].Evaluate());
                    break;

                #endregion

                case "Translate":
                    args.Result = Translate((string)args.Parameters[0].Evaluate());
                    break;
                case "TranslateFormat":
                    var toTranslate = (string)args.Parameters[0].Evaluate();
                    // Every argument after the first is evaluated and passed on as a format
                    // argument, in the boxed form NCalc produced.
                    var translateParams = args.Parameters.Skip(1).Select(p => p.Evaluate()).ToArray();
                    args.Result = TranslateFormat(toTranslate, translateParams);
                    break;
                case "Format":
                    var toTranslate1 = (string)args.Parameters[0].Evaluate();
                    var translateParams1 = args.Parameters.Skip(1).Select(p => p.Evaluate()).ToArray();
                    args.Result = Format(toTranslate1, translateParams1);
                    break;
                case "GetStrategyId":
                    args.Result = GetStrategyId();
                    break;
                case "GetAccStrategyId":
                    args.Result = GetAccStrategyId(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "SynchronizeChildOption":
                    // Parent part and option keys come first, then the child's part and option
                    // keys.
                    args.Result = SynchronizeChildOption((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate(),
                        (string)args.Parameters[3].Evaluate());
                    break;
                case "SetChildCurrentSignature":
                    args.Result = SetChildCurrentSignature((string)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate());
                    break;
                case "HasAccessory":
                    // HasAccessory and HasProperty let an expression test for presence before
                    // calling the functions that index directly.
                    args.Result = HasAccessory(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "GetAccQuantity":
                    args.Result = GetAccQuantity(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "HasProperty":
                    args.Result = HasProperty(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "HasAccProperty":
                    args.Result = HasAccProperty(Guid.Parse((string)args.Parameters[0].Evaluate()), Guid.Parse((string)args.Parameters[1].Evaluate()));
                    break;
                case "SynchronizeChildPropertyValue":
                    args.Result = SynchronizeChildPropertyValue(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "SynchronizeParentWithChildTechPropertyValue":
                    args.Result = SynchronizeParentWithChildTechPropertyValue(Guid.Parse((string)args.Parameters[0].Evaluate()), Guid.Parse((string)args.Parameters[1].Evaluate()));
                    break;
                case "GetPropertyValue":
                    args.Result = GetPropertyValue(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "SetChildTechPropertyValue":
                    // The new value must be a boxed double; an integer literal fails the cast.
                    args.Result = SetChildTechPropertyValue(Guid.Parse((string)args.Parameters[0].Evaluate()), (double)args.Parameters[1].Evaluate());
                    break;
                case "GetAccPropertyValue":
                    args.Result = GetAccPropertyValue(Guid.Parse((string)args.Parameters[0].Evaluate()), Guid.Parse((string)args.Parameters[1].Evaluate()));
                    break;
                case "GetPropertyValueSI":
                    args.Result = GetPropertyValueSI(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "GetAccPropertyValueSI":
                    args.Result = GetAccPropertyValueSI(Guid.Parse((string)args.Parameters[0].Evaluate()), Guid.Parse((string)args.Parameters[1].Evaluate()));
                    break;
                case "GetPropertyUnitBySymbol":
                    args.Result = GetPropertyUnitBySymbol((string)args.Parameters[0].Evaluate());
                    break;
                case "GetAccPropertyUnitBySymbol":
                    args.Result = GetAccPropertyUnitBySymbol(Guid.Parse((string)args.Parameters[0].Evaluate()), (string)args.Parameters[1].Evaluate());
                    break;
                case "GetPropertyUnitById":
                    args.Result = GetPropertyUnitById(Guid.Parse((string)args.Parameters[0].Evaluate()));
                    break;
                case "GetAccPropertyUnitById":
                    args.Result = GetAccPropertyUnitById(Guid.Parse((string)args.Parameters[0].Evaluate()), Guid.Parse((string)args.Parameters[1].Evaluate()));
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
                    // Two arguments select the overload without a validity and three add one; any
                    // other count throws NotSupportedException.
                    var validationResult = args.Parameters.Count() == 2
                       ? Validated((int)args.Parameters[0].Evaluate(), (string)args.Parameters[1].Evaluate())
                       : args.Parameters.Count() == 3
                          ? Validated((int)args.Parameters[0].Evaluate(), (int)args.Parameters[1].Evaluate(), (string)args.Parameters[2].Evaluate())
                          : throw new NotSupportedException();
                    // The ValidationResult is serialised with DataContractSerializer and
                    // base64-encoded so it can pass through the expression as a string; a reader
                    // must decode it with the same serializer type.
                    using (var ms = new MemoryStream())
                    {
                        var ser = new DataContractSerializer(typeof(ValidationResult));
                        ser.WriteObject(ms, validationResult);
                        args.Result = Convert.ToBase64String(ms.ToArray());
                    }
                    break;
                case "CreateArray":
                    // Convert.ToString turns a null argument into an empty string and formats
                    // numbers with the current culture.
                    var objects = args.Parameters.Select(p => Convert.ToString(p.Evaluate())).ToArray();
                    using (var ms = new MemoryStream())
                    {
                        var ser = new DataContractSerializer(typeof(string[]));
                        ser.WriteObject(ms, objects);
                        args.Result = Convert.ToBase64String(ms.ToArray());
                    }
                    break;
                case "CreateKVP":
                    // The key comes from the second argument and must be a double, the value from
                    // the first and must be a string: CreateKVP('Low', 1.0) gives key 1.0 with
                    // value Low.
                    CreateKvpWithKeyType<double>(args.Parameters[1].Evaluate(), args.Parameters[0].Evaluate(), args);
                    break;
                case "CreateKvpWithKeyTypeString":
                    // Here the key comes first and the value second, and both are strings.
                    CreateKvpWithKeyType<string>(args.Parameters[0].Evaluate(), args.Parameters[1].Evaluate(), args);
                    break;
                case "CreateDict":
                    // Each argument must be a string made by CreateKVP; the string-key variant
                    // below expects strings from CreateKvpWithKeyTypeString.
                    CreateDictionaryWithKeyType<double>(args);
                    break;
                case "CreateDictWithKeyTypeString":
                    CreateDictionaryWithKeyType<string>(args);
                    break;
                case "EnforceUpdateValues":
                    var value = args.Parameters[0].Evaluate();
                    // Dispatch is on the boxed runtime type; any other type, such as a string,
                    // throws ArgumentException.
                    if (value is int)
                    {
                        args.Result = EnforceUpdateValues((int)value);
                    }
                    else if (value is double)
                    {
                        args.Result = EnforceUpdateValues((double)value);
                    }
                    else
                    {
                        throw new ArgumentException();
                    }

                    break;
            }
        }

        /// <summary>
        /// Builds a KeyValuePair with a T key and a string value and returns it as base64 of its
        /// DataContractSerializer XML; the (T) unboxing throws InvalidCastException when the key is
        /// not exactly T.
        /// </summary>
        private static void CreateKvpWithKeyType<T>(object key, object value, FunctionArgs args)
        {
            var kvp = new KeyValuePair<T, string>((T)key, (string)value);
            using (var ms = new MemoryStream())
            {
                var ser = new DataContractSerializer(typeof(KeyValuePair<T, string>));
                ser.WriteObject(ms, kvp);
                args.Result = Convert.ToBase64String(ms.ToArray());
            }
        }

        /// <summary>
        /// Decodes each argument as a base64 KeyValuePair with a T key and adds it to one
        /// dictionary, which is then serialised and encoded the same way. Two pairs with the same
        /// key make Dictionary.Add throw ArgumentException; with no arguments an empty dictionary
        /// is encoded.
        /// </summary>
        private static void CreateDictionaryWithKeyType<T>(FunctionArgs args)
        {
            var dict = new Dictionary<T, string>();
            // One serializer serves every argument because all of them share the pair type.
            var ser = new DataContractSerializer(typeof(KeyValuePair<T, string>));
            foreach (var parameter in args.Parameters)
            {
                using (var ms = new MemoryStream(Convert.FromBase64String((string)parameter.Evaluate())))
                {
                    var kvp = (KeyValuePair<T, string>)ser.ReadObject(ms);
                    dict.Add(kvp.Key, kvp.Value);
                }
            }

            using (var ms = new MemoryStream())
            {
                var s2 = new DataContractSerializer(dict.GetType());
                s2.WriteObject(ms, dict);
                args.Result = Convert.ToBase64String(ms.ToArray());
            }
        }

        public static void ValidateFunction(string name, FunctionArgs args)
        {
            try
            {
                switch (name)
                {
                    case "CreateArray":
                        // No method is named CreateArray, so the reflection fallback would return
                        // without a result.
                        args.Result = new string[] { };
                        break;
                    case "CreateKVP":
                        if (args.Parameters.Count() != 2)
                        {
                            throw new ArgumentException("Two parameters defined!");
                        }
                        // Both arguments are evaluated with the same casts as at run time, so a
                        // swapped or mistyped pair fails validation.
                        args.Result = new KeyValuePair<double, string>((double)args.Parameters[1].Evaluate(), (string)args.Parameters[0].Evaluate());
                        break;
                    case "CreateDict":
                        args.Result = new Dictionary<double, string>();
                        break;
                    // Handled here rather than by the reflection fallback, where the two
                    // one-parameter overloads would make Single throw.
                    case "EnforceUpdateValues":
                        if (args.Parameters.Count() != 1)
                        {
                            throw new ArgumentException("One parameter defined!");
                        } else
                        {
                            args.Result = 1;
                        }
                        break;
                    case "Translate":
                        if (args.Parameters.Count() != 1)
                        {
                            throw new ArgumentException("One parameter defined!");
                        }
                        else
                        {
                            args.Result = "Translated text.";
                        }
                        break;
                    // Reflection sees TranslateFormat and Format as taking two parameters, the
                    // format and the params array, so the fallback's exact count test would reject
                    // a call with more than one format argument; here any call with two or more
                    // arguments passes.
                    case "TranslateFormat":
                        if (args.Parameters.Count() < 2)
                        {
                            throw new ArgumentException("Minimum of two parameter defined!");
                        }
                        else
                        {
                            args.Result = "Translated formatted text.";
                        }
                        break;
                    case "Format":
                        if (args.Parameters.Count() < 2)
                        {
                            throw new ArgumentException("Minimum of two parameter defined!");
                        }
                        else
                        {
                            args.Result = "Formatted text.";
                        }
                        break;
                    case "GoalSeek":
                        // Only the argument count is checked here; the arguments are not
                        // evaluated.
                        if (args.Parameters.Count() != 7)
                        {
                            throw new ArgumentException("Seven parameters defined!");
                        }
                        else
                        {
                            args.Result = 777.777;
                        }
                        break;
                    default:
                        // Find the equally named methods within the class and check if parameter count is correct
                        var methods = METHODS.Where(m => m.Name == name.ToString());
                        // An unknown name returns without a result, leaving the call to the
                        // evaluator's own handling.
                        if (methods.Count() == 0)
                        {
                            return;
                        }

                        // Check parameter count
                        if (!methods.Any(m => m.GetParameters().Count() == args.Parameters.Count()))
                        {
                            var counts = methods.Select(m => m.GetParameters().Count());
                            // The message lists each accepted count, for example "Expected 2,3."
                            // for Validated.
                            throw new ArgumentException("Wrong parameter count. Expected " + string.Join(",", counts) + ".");
                        }

                        // Evaluate passed parameters
                        // This ensures expressions which are parameter of this expression are validated
                        args.Parameters.ToList().ForEach(p => p.Evaluate());

                        // Single throws if two overloads share the count, as with
                        // EnforceUpdateValues, which is why that name is handled explicitly above.
                        var method = methods.Single(m => m.GetParameters().Count() == args.Parameters.Count());
                        // The placeholder's type follows the method's return type, so an
                        // expression that combines the result with other operands is checked with
                        // an operand of that type.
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
                            // The fallback returns the ValidationResult object itself, while at
                            // run time Validated's result is returned base64-serialised.
                            args.Result = new ValidationResult(ValidationResultType.Warning, "This is a dire warning!", "Validation", new object());
                        }
                        else
                        {
                            // Any other return type aborts validation.
                            throw new InvalidOperationException("ReturnType " + method.ReturnType.Name + " not supported in validation!");
                        }

                        break;
                }
            }
            catch (Exception ex)
            {
                // The exception is logged, then rethrown unchanged so the caller sees the
                // validation failure.
                if (Log.IsErrorEnabled)
                    Log.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Reflows expression text for display: each parenthesis gets its own line, each comma ends
        /// a line, and text inside parentheses is indented three spaces per level. For "f(a, b)"
        /// the output lines are "f", "(", "   a,", "   b" and ")", ending with a newline. Every
        /// space is dropped, including spaces inside quoted literals.
        /// </summary>
        public static string FormatExpression(string expression)
        {
            // Null, empty or whitespace-only input gives an empty string.
            if (string.IsNullOrWhiteSpace(expression)) return string.Empty;
            StringBuilder formattedExpression = new StringBuilder();
            int indent = 0;
            for (int i = 0; i < expression.Length; i++)
            {
                switch (expression[i])
                {
                    case '(':
                        formattedExpression.AppendLine();
                        // The opening parenthesis sits at the outer indent on its own line, and
                        // what follows is indented three more.
                        formattedExpression.AppendFormat("{0}(", " ".Repeat(indent)).AppendLine();
                        indent = indent + 3;
                        formattedExpression.AppendFormat("{0}", " ".Repeat(indent));
                        break;
                    case ')':
                        formattedExpression.AppendLine();
                        // The indent is reduced before the ')' is written, so it lines up with its
                        // '('; unbalanced text can drive the indent below zero.
                        indent = indent - 3;
                        formattedExpression.AppendFormat("{0})", " ".Repeat(indent)).AppendLine();
                        formattedExpression.AppendFormat("{0}", " ".Repeat(indent));
                        break;
                    case ',':
                        formattedExpression.Append(expression[i]).AppendLine();
                        formattedExpression.AppendFormat("{0}", " ".Repeat(indent));
                        break;
                    case ' ':
                        break;
                    default:
                        formattedExpression.Append(expression[i]);
                        break;
                }
            }
            return formattedExpression.ToString();
        }

        #region functions

        /// <summary>
        /// Sets the option of the child ordercode, found by part and option key, to the current signature of the same option of the current ordercode.
        /// </summary>
        private bool AdaptOrdercode(string partKey, string optionKey)
        {
            // Copies the parent option's current signature by key, not by presentation, and
            // returns SetCurrent's result.
            return _ChildOrdercode
                .GetOptionByReference(partKey, optionKey)
                .SetCurrent(_CurrentOrdercode.GetOptionByReference(partKey, optionKey).CurrentSignature.SignaturKey);
        }

        /// <summary>
        /// Gets the current Serie 
        /// </summary>
        private string GetOCSerie()
        {
            return _CurrentOrdercode.Serie;
        }

        /// <summary>
        /// Gets the current parented AccessoryOrdercode„s Serie 
        /// </summary>
        private string GetAccOCSerie(Guid accessoryGroupId)
        {
            // Indexes the accessory without a presence check; HasAccessory lets an expression test
            // first.
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.Serie;
        }

        /// <summary>
        /// Gets the current alias Serie
        /// </summary>
        private string GetOCSerieAlias()
        {
            return _CurrentOrdercode.SerieAlias;
        }

        private string GetMarketArea()
        {
            // The RuleParser is resolved from the service locator on each call, so one must be
            // registered before these functions run.
            var ruleParser = ServiceLocator.Current.GetInstance<CYSADEX.Core.Model.Constrain.RuleParser>();
            return ruleParser.GetMarketArea();
        }

        private string GetCountry()
        {
            var ruleParser = ServiceLocator.Current.GetInstance<CYSADEX.Core.Model.Constrain.RuleParser>();
            return ruleParser.GetCountry();
        }

        /// <summary>
        /// Gets the current parented AccessoryOrdercode„s Serie alias
        /// </summary>
        private string GetAccOCSerieAlias(Guid accessoryGroupId)
        {
            // Unlike the other accessory lookups, a missing group gives an empty string instead of
            // going to the indexer.
            if (!_CurrentProduct.Accessories.ContainsKey(accessoryGroupId))
            {
                return string.Empty;
            }
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.SerieAlias;
        }

        /// <summary>
        /// Gets the part presentation value of the current (parent) OC
        /// </summary>
        /// <returns>part presentation string</returns>
        private string GetOCPart(string partKey)
        {
            return _CurrentOrdercode.GetPart(partKey).CurrentPresentation;
        }

        /// <summary>
        /// Gets the part presentation value of the accessories OC
        /// </summary>
        /// <returns>part presentation string</returns>
        private string GetAccOCPart(Guid accessoryGroupId, string partKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).CurrentPresentation;
        }

        /// <summary>
        /// Gets the option presentation string of the current (parent) OC
        /// </summary>
        /// <returns>option presentation string</returns>
        private string GetOCOption(string partKey, string optionKey)
        {
            // Needs both the part and the option to exist; GetSignatureAsStringOrEmpty is the
            // variant that tolerates a missing one.
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentPresentation;
        }

        /// <summary>
        /// Gets the option presentation string of the accessories OC
        /// </summary>
        /// <returns>option presentation string</returns>
        private string GetAccOCOption(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentPresentation;
        }

        /// <summary>
        /// Setzt die aktuelle Signatur der Option am Produktcode
        /// </summary>
        /// <param name="partKey">Key des Parts, in welchem die Signatur gesetzt werden soll</param>
        /// <param name="optionKey">Key der Option, in welcher die Signatur gesetzt werden soll</param>
        /// <param name="signatureKey">Key der neuen Signatur</param>
        /// <returns>true, wenn erfolgreich, false wenn ein Fehler passiert</returns>
        private bool SetChildCurrentSignature(string partKey, string optionKey, string signatureKey)
        {
            // Checked explicitly because only EvaluateWithChild and EvaluateWithOrderCode set the
            // child ordercode; EvaluateIConvertible leaves it as an earlier call set it, which may
            // be null.
            if (_ChildOrdercode == null)
            {
                throw new ArgumentNullException(nameof(_ChildOrdercode));
            }

            // Returns SetCurrent's own success flag.
            return _ChildOrdercode.GetPart(partKey).GetOption(optionKey).SetCurrent(signatureKey);
        }

        /// <summary>
        /// Synchronisiert den Wert einer Eingabeoption übernommen oder benutzerdefiniert
        /// WICHTIG: Bitte beachten Sie, dass jede Option, die die "SynchronizeChildOption" - Funktion verwendet auch DYNAMISCHE Signatur unterstützen müssen.
        /// </summary>
        /// <param name="parentPartKey">Part key vom ParentOC</param>
        /// <param name="parentOptionKey">Option key vom ParentOC</param>
        /// <param name="childPartKey">Part key vom ChildOC</param>
        /// <param name="childOptionKey">Option key vom ChildOC</param>
        private bool SynchronizeChildOption(string parentPartKey, string parentOptionKey, string childPartKey, string childOptionKey)
        {
            if (_ChildOrdercode == null)
            {
                throw new ArgumentNullException(nameof(_ChildOrdercode));
            }

            // The parent side is read from _CurrentOrdercode; the parent and child keys may
            // differ.
            var parentSignature = _CurrentOrdercode.GetPart(parentPartKey).GetOption(parentOptionKey).CurrentSignature;
            var childOption = _ChildOrdercode.GetPart(childPartKey).GetOption(childOptionKey);
            // A signature that is not dynamic is copied by key through SetChildCurrentSignature.
            if (!parentSignature.IsDynamic)
            {
                return SetChildCurrentSignature(childPartKey, childOptionKey, parentSignature.SignaturKey);
            }

            // For a dynamic signature the parent's presentation is written as the child's value,
            // and success means the child's resulting presentation equals the parent's, for
            // example 12.5 on both sides after the set.
            return childOption.SetCurrentSignatureValue(parentSignature.Presentation, true).Presentation == parentSignature.Presentation;
        }

        /// <summary>
        /// Returns the current signature as integer of the current OC
        /// </summary>
        private int GetSignatureAsInt(string partKey, string optionKey)
        {
            // int.Parse uses the current culture and throws FormatException for text that is not
            // an integer, such as 12.5 or an empty presentation.
            return int.Parse(_CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation);
        }

        /// <summary>
        /// Returns the current signature of the accessory's OC as integer
        /// </summary>
        private int GetAccSignatureAsInt(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return int.Parse(_CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation);
        }

        /// <summary>
        /// Returns the current signature as string of the current OC
        /// </summary>
        private string GetSignatureAsString(string partKey, string optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation;
        }

        /// <summary>
        /// Returns the current signature of the accessory's OC as string
        /// </summary>
        private string GetAccSignatureAsString(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.Presentation;
        }

        /// <summary>
        /// Returns the current signature as string of the current OC
        /// </summary>
        private string GetSignatureAsStringOrEmpty(string partKey, string optionKey)
        {
            // Shares the lookup that tolerates missing parts and options with the accessory
            // variant.
            return GetOrdercodeSignatureAsStringOrEmpty(_CurrentOrdercode, partKey, optionKey);
        }

        /// <summary>
        /// Returns the current signature of the accessory's OC as string
        /// </summary>
        private string GetAccSignatureAsStringOrEmpty(Guid accessoryGroupId, string partKey, string optionKey)
        {
            // Only missing parts and options are tolerated; the accessory indexer is not guarded.
            return GetOrdercodeSignatureAsStringOrEmpty(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, optionKey);
        }

        /// <summary>
        /// Returns the presentation when both the part and the option exist, otherwise an empty
        /// string; CurrentSignature itself is not null-checked.
        /// </summary>
        private string GetOrdercodeSignatureAsStringOrEmpty(IOrderCode ordercode, string partKey, string optionKey)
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
            return string.Empty;
        }

        /// <summary>
        /// Returns the current signature of the value of the current OC as integer
        /// </summary>
        private int GetSignatureValueAsInt(string partKey, string optionKey)
        {
            // GetValue converts the signature's value, not its presentation, which is what
            // separates the ValueAs functions from the AsInt and AsString ones.
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<int>();
        }

        /// <summary>
        /// Returns the current signature of the value of the current accessory's OC as integer
        /// </summary>
        private int GetAccSignatureValueAsInt(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<int>();
        }

        /// <summary>
        /// Returns the current signature of the value of the current OC as double
        /// </summary>
        private double GetSignatureValueAsDouble(string partKey, string optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<double>();
        }

        /// <summary>
        /// Returns the current signature of the value of the current accessory's OC as double
        /// </summary>
        private double GetAccSignatureValueAsDouble(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<double>();
        }

        /// <summary>
        /// Returns the current signature of the value as string of the current OC
        /// </summary>
        private string GetSignatureValueAsString(string partKey, string optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<string>();
        }

        /// <summary>
        /// Returns the current signature of the value as string of the current accessory's OC
        /// </summary>
        private string GetAccSignatureValueAsString(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.GetValue<string>();
        }

        /// <summary>
        /// Returns the current signature key of the current OC as string
        /// </summary>
        private string GetSignatureKey(string partKey, string optionKey)
        {
            return _CurrentOrdercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.SignaturKey;
        }

        /// <summary>
        /// Checks if the current signature key of the product's OC starts with the given string
        /// </summary>
        private bool SignatureStartsWith(string partKey, string OptionKey, string signatureStarter)
        {
            // Reads _CurrentProduct.Ordercode, not _CurrentOrdercode, so under
            // EvaluateWithOrderCode it can test a different ordercode than the other OC functions.
            // StartsWith(string) compares culture-sensitively and case-sensitively.
            return _CurrentProduct.Ordercode.GetPart(partKey).GetOption(OptionKey).CurrentSignature.SignaturKey.StartsWith(signatureStarter);
        }

        /// <summary>
        /// Returns the current signature key of the current accessory's OC as string
        /// </summary>
        private string GetAccSignatureKey(Guid accessoryGroupId, string partKey, string optionKey)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].Ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature.SignaturKey;
        }

        /// <summary>
        /// Checks if the current ordercode contains the given signature
        /// </summary>
        private bool OCContainsSig(string signaturePresentation)
        {
            // The whole current ordercode is searched, not only one part.
            return OrdercodeContainsSig(_CurrentOrdercode, signaturePresentation);
        }

        /// <summary>
        /// Checks if the current ordercode contains the given signature
        /// </summary>
        private bool AccOCContainsSig(Guid accessoryGroupId, string signaturePresentation)
        {
            return OrdercodeContainsSig(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, signaturePresentation);
        }

        /// <summary>
        /// Walks the parts and options whose access state is Selectable or Visible and returns true
        /// at the first option whose presentation equals the text, ignoring case under invariant
        /// rules; an option whose current signature presentation is blank is skipped.
        /// </summary>
        private bool OrdercodeContainsSig(IOrderCode ordercode, string signaturePresentation)
        {
            foreach (var part in ordercode.GetParts())
            {
                // A part that is neither selectable nor visible is skipped together with all its
                // options.
                if (part.AccessState != AccessState.Selectable && part.AccessState != AccessState.Visible)
                {
                    continue;
                }
                foreach (var option in part.GetOptions())
                {
                    if (option.AccessState != AccessState.Selectable && option.AccessState != AccessState.Visible)
                    {
                        continue;
                    }
                    // The blank test reads CurrentSignature.Presentation, while the comparison
                    // reads the option's CurrentPresentation.
                    if (!string.IsNullOrWhiteSpace(option.CurrentSignature.Presentation) && string.Compare(option.CurrentPresentation, signaturePresentation, StringComparison.InvariantCultureIgnoreCase) == 0)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Checks if the current ordercode's given part contains the given signature
        /// </summary>
        private bool OCPartContainsSig(string signaturePresentation, string partKey)
        {

            // Note the argument order: signature first, then part key.
            return OrdercodePartContainsSig(_CurrentOrdercode, signaturePresentation, partKey);
        }

        /// <summary>
        /// Checks if the current ordercode's given part contains the given signature
        /// </summary>
        private bool AccOCPartContainsSig(Guid accessoryGroupId, string signaturePresentation, string partKey)
        {
            return OrdercodePartContainsSig(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, signaturePresentation, partKey);
        }

        /// <summary>
        /// Same access filter and comparison as OrdercodeContainsSig, restricted to one part; the
        /// part lookup itself is not null-checked.
        /// </summary>
        private bool OrdercodePartContainsSig(IOrderCode ordercode, string signaturePresentation, string partKey)
        {
            foreach (var option in ordercode.GetPart(partKey).GetOptions())
            {
                if (option.AccessState != AccessState.Selectable && option.AccessState != AccessState.Visible)
                {
                    continue;
                }
                if (!string.IsNullOrWhiteSpace(option.CurrentSignature.Presentation) && string.Compare(option.CurrentPresentation, signaturePresentation, StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Checks if the current ordercode's given part contains the given string
        /// </summary>
        private bool OCPartContainsString(string partKey, string searchString)
        {
            return OrdercodePartContainsString(_CurrentOrdercode, partKey, searchString);
        }

        /// <summary>
        /// Checks if the current ordercode's given part contains the given string
        /// </summary>
        private bool AccOCPartContainsString(Guid accessoryGroupId, string partKey, string searchString)
        {
            return OrdercodePartContainsString(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, searchString);
        }

        private bool OrdercodePartContainsString(IOrderCode ordercode, string partKey, string searchString)
        {
            // string.Contains compares ordinally and case-sensitively, and an empty search string
            // always matches.
            return ordercode.GetPart(partKey).CurrentPresentation.Contains(searchString);
        }

        /// <summary>
        /// Splits the current signature presentation by separator and returns the element at the index
        /// </summary>
        private string SplittedByIndex(string partKey, string optionKey, string separator, int index)
        {
            return OrdercodeSplittedByIndex(_CurrentOrdercode, partKey, optionKey, separator, index);
        }

        /// <summary>
        /// Splits the current accessory signature presentation by separator and returns the element at the index
        /// </summary>
        private string AccSplittedByIndex(Guid accessoryGroupId, string partKey, string optionKey, string separator, int index)
        {
            return OrdercodeSplittedByIndex(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, optionKey, separator, index);
        }

        /// <summary>
        /// Splits on the whole separator string and keeps empty entries, so 10x20 split on x gives
        /// 10 and 20 and index 1 returns 20, while 10xx20 gives 10, an empty entry and 20. An index
        /// outside the array throws IndexOutOfRangeException.
        /// </summary>
        private string OrdercodeSplittedByIndex(IOrderCode ordercode, string partKey, string optionKey, string separator, int index)
        {
            var signature = ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature;
            return signature.Presentation.Split(new string[] { separator }, StringSplitOptions.None)[index];
        }

        /// <summary>
        /// Splits the current signature value by separator and returns the element at the index
        /// </summary>
        private string SplittedValueByIndex(string partKey, string optionKey, string separator, int index)
        {
            return OrderCodeSplittedValueByIndex(_CurrentOrdercode, partKey, optionKey, separator, index);
        }

        /// <summary>
        /// Splits the current accessory signature value by separator and returns the element at the index
        /// </summary>
        private string AccSplittedValueByIndex(Guid accessoryGroupId, string partKey, string optionKey, string separator, int index)
        {
            return OrderCodeSplittedValueByIndex(_CurrentProduct.Accessories[accessoryGroupId].Ordercode, partKey, optionKey, separator, index);
        }

        /// <summary>
        /// Same split, applied to GetValue&lt;string&gt;() instead of the presentation.
        /// </summary>
        private string OrderCodeSplittedValueByIndex(IOrderCode ordercode, string partKey, string optionKey, string separator, int index)
        {
            var signature = ordercode.GetPart(partKey).GetOption(optionKey).CurrentSignature;
            return signature.GetValue<string>().Split(new string[] { separator }, StringSplitOptions.None)[index];
        }

        /// <summary>
        /// Maps the parent's strategy to the child's and, on request, copies the parent's input
        /// property values onto the child. Needs _ChildProduct, which only the product overload of
        /// EvaluateWithChild sets.
        /// </summary>
        private bool CheckParentStrategyAndSetChildStrategy(bool shouldSynchronizeInputs, string parentStrategyIdToChildStrategyIdsString)
        {
            Dictionary<string, string> parentStrategyIdToChildStrategyIds;
            // The string must be base64 DataContractSerializer XML of a string-to-string
            // dictionary, the form CreateDictWithKeyTypeString produces.
            using (var ms = new MemoryStream(Convert.FromBase64String(parentStrategyIdToChildStrategyIdsString)))
            {
                var ser2 = new DataContractSerializer(typeof(Dictionary<string, string>));
                parentStrategyIdToChildStrategyIds = (Dictionary<string, string>)ser2.ReadObject(ms);
            }
            var parentStrategyId = _CurrentProduct.StrategyId;
            // Guid.ToString() gives the lowercase hyphenated form, and the deserialised dictionary
            // compares keys ordinally, so the map's keys must be written exactly that way; an
            // uppercase GUID key would not be found.
            parentStrategyIdToChildStrategyIds.TryGetValue(parentStrategyId.ToString(), out var childStrategyIdString);

            // A missing or empty entry throws InvalidOperationException before the child is
            // changed.
            if (string.IsNullOrEmpty(childStrategyIdString))
            {
                throw new InvalidOperationException();
            }

            // Guid.Parse throws FormatException if the mapped value is not a GUID.
            _ChildProduct.StrategyId = Guid.Parse(childStrategyIdString);
            if (!shouldSynchronizeInputs)
            {
                return true;
            }

            // Calculation on the child is deactivated around the copy loop and activated again
            // after it.
            _ChildProduct.SetCalculationState(CalculationState.Deactivated);
            // Only Input and InputFilter properties are copied, matched by Id, so the child must
            // contain each of those ids.
            var tpsToSync = _CurrentProduct.AllTechnicalProperties.Where(tp => tp.Mode == TechnicalPropertyMode.Input || tp.Mode == TechnicalPropertyMode.InputFilter);
            foreach (var tp in tpsToSync)
            {
                _ChildProduct.TechnicalPropertiesByIdDict[tp.Id].Value = tp.Value;
            }

            _ChildProduct.SetCalculationState(CalculationState.Activated);

            // Returns true on both paths so the expression gets a boolean result.
            return true;
        }

        private int GetSerieIDfromProduct()
        {
            return _CurrentProduct.Ordercode.SerieId;
        }

        /// <summary>
        /// Searches for a variable value that brings the target property to the goal, working on
        /// two cloned products. It starts at the midpoint c of the range with step d equal to half
        /// the range; each round halves d, calculates c-d and c+d in parallel and moves c to
        /// whichever target value is closer to the goal. With min 0 and max 8, c starts at 4, the
        /// first round tests 2 and 6, and if f(2) is closer, the next tests 1 and 3. This variant
        /// seeks zero and returns NaN after iterMax rounds.
        /// </summary>
        private double GoalSeek(Guid targetId, int targetGoal, Guid variableId, double variableMin, double variableMax, double precision, int iterMax)
        {
            var methodName = System.Reflection.MethodBase.GetCurrentMethod()?.Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var stopwatch = Stopwatch.StartNew();

            // Two clones let the probes at a and b calculate at the same time without sharing
            // product state.
            var workBusiness = (Objects.Product) _CurrentProduct.GetClonedProduct();
            workBusiness.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            var workBusiness2 = (Objects.Product) _CurrentProduct.GetClonedProduct();
            workBusiness2.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            var target = workBusiness.TechnicalPropertiesByIdDict[targetId];
            var variable = workBusiness.TechnicalPropertiesByIdDict[variableId];
            // The goal passed in is overwritten, so this variant seeks a target value of zero.
            targetGoal = 0;
            var a = variableMin;
            var b = variableMax;
            double fa = double.NaN, fb = double.NaN;
            var iterations = 0;
            double c;
            // d starts as the half-width, so c is the midpoint; the later steps d/2, d/4 and so on
            // sum to less than that first d, which keeps c strictly inside the range.
            var d = (b - a) / 2;
            c = a + d;
            variable.Value = c;
            workBusiness.Calculate();
            var f = target.Value;

            Log.Debug("{0}.{1}: iteration={2}, variable={3} [c = (b - a) / 2], target={4} [f(c)]", LogTypeName, methodName, iterations, c, f);

            // Writes the input into a product's variable, recalculates and reads the target back;
            // iterations is captured, so the log shows the current round.
            Func<Objects.Product, double, string, double> calculate = (product, input, message) =>
            {
                product.TechnicalPropertiesByIdDict[variableId].Value = input;
                product.Calculate();
                var indicator = product.TechnicalPropertiesByIdDict[targetId].Value;
                Log.Debug(message, LogTypeName, methodName, iterations + 1, input, indicator);
                return indicator;
            };

            // The actions capture a and b as variables, so they use each round's new values when
            // they run.
            Action[] actions = new Action[]
            {
                new Action(() => fa = calculate(workBusiness, a, "{0}.{1}: iteration={2}, variable={3} [a = c - d], target={4} [f(a)]")),
                new Action(() => fb = calculate(workBusiness2, b, "{0}.{1}: iteration={2}, variable={3} [b = c + d], target={4} [f(b)]"))
            };

            double indicatorA, indicatorB;
            do
            {
                // Stops when the target exactly equals the integer goal or the half-interval drops
                // below precision. Before the first round (b - a) / 2 is the full half-range, and
                // after it that value equals d.
                if (f == targetGoal || (b - a) / 2 < precision)
                {
                    Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, c, stopwatch.Elapsed);
                    return c;
                }

                d = d / 2;
                a = c - d;
                b = c + d;

                // Parallel.For returns only after both actions finish, so fa and fb are complete
                // before they are compared.
                Parallel.For(0, 2, i => { actions[i](); });

                indicatorA = Math.Abs(targetGoal - fa);
                indicatorB = Math.Abs(targetGoal - fb);
                // On a tie, or when either side is NaN (comparisons with NaN are false), b is
                // chosen.
                if (indicatorA < indicatorB)
                {
                    c = a;
                    f = fa;
                    Log.Debug("{0}.{1}: iteration={2}, indicatorA={3} < indicatorB={4}, so set c=a", LogTypeName, methodName, iterations + 1, indicatorA, indicatorB);
                }
                else
                {
                    c = b;
                    f = fb;
                    Log.Debug("{0}.{1}: iteration={2}, indicatorB={3} < indicatorA={4}, so set c=b", LogTypeName, methodName, iterations + 1, indicatorB, indicatorA);
                }

                iterations++;
            } while (iterations < iterMax);

            workBusiness.Dispose();
            workBusiness2.Dispose();
            Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, double.NaN, stopwatch.Elapsed);
            return double.NaN;
        }

        /// <summary>
        /// Same search as GoalSeek, with the goal also set to zero, but the two probes run as tasks
        /// that are awaited synchronously instead of through Parallel.For.
        /// </summary>
        private double GoalSeek2(Guid targetId, int targetGoal, Guid variableId, double variableMin, double variableMax, double precision, int iterMax)
        {
            var methodName = System.Reflection.MethodBase.GetCurrentMethod()?.Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var stopwatch = Stopwatch.StartNew();

            var workBusiness = (Objects.Product) _CurrentProduct.GetClonedProduct();
            workBusiness.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            var workBusiness2 = (Objects.Product) _CurrentProduct.GetClonedProduct();
            workBusiness2.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            var target = workBusiness.TechnicalPropertiesByIdDict[targetId];
            var variable = workBusiness.TechnicalPropertiesByIdDict[variableId];
            targetGoal = 0;
            var a = variableMin;
            var b = variableMax;

            double fa = double.NaN, fb = double.NaN;

            var iterations = 0;
            double c;
            var d = (b - a) / 2;
            c = a + d;
            variable.Value = c;
            workBusiness.Calculate();
            var f = target.Value;

            Log.Debug("{0}.{1}: iteration={2}, variable={3} [c = (b - a) / 2], target={4} [f(c)]", LogTypeName, methodName, iterations, c, f);

            Func<Objects.Product, double, string, double> calculate = (product, input, message) =>
            {
                product.TechnicalPropertiesByIdDict[variableId].Value = input;
                product.Calculate();
                var indicator = product.TechnicalPropertiesByIdDict[targetId].Value;
                Log.Debug(message, LogTypeName, methodName, iterations + 1, input, indicator);
                return indicator;
            };

            double indicatorA, indicatorB;
            do
            {
                if (f == targetGoal || (b - a) / 2 < precision)
                {
                    Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, c, stopwatch.Elapsed);
                    return c;
                }

                d /= 2;

                // The lambda is created before a is updated but reads a only when its task runs,
                // so it sees the new c - d.
                Func<double> calculateA = () => fa = calculate(workBusiness, a, "{0}.{1}: iteration={2}, variable={3} [a = c - d], target={4} [f(a)]");
                a = c - d;

                Func<double> calculateB = () => fb = calculate(workBusiness2, b, "{0}.{1}: iteration={2}, variable={3} [b = c + d], target={4} [f(b)]");
                b = c + d;

                // GetResult blocks until both tasks finish and rethrows a task's exception
                // directly rather than wrapped in an AggregateException.
                Task.WhenAll(new List<Task> { Task.Run(calculateA), Task.Run(calculateB) }).GetAwaiter().GetResult();

                indicatorA = Math.Abs(targetGoal - fa);
                indicatorB = Math.Abs(targetGoal - fb);
                if (indicatorA < indicatorB)
                {
                    c = a;
                    f = fa;

                    Log.Debug("{0}.{1}: iteration={2}, indicatorA={3} < indicatorB={4}, so set c=a", LogTypeName, methodName, iterations + 1, indicatorA, indicatorB);
                }
                else
                {
                    c = b;
                    f = fb;

                    Log.Debug("{0}.{1}: iteration={2}, indicatorB={3} < indicatorA={4}, so set c=b", LogTypeName, methodName, iterations + 1, indicatorB, indicatorA);
                }

                iterations++;
            } while (iterations < iterMax);

            workBusiness.Dispose();
            workBusiness2.Dispose();
            Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, double.NaN, stopwatch.Elapsed);
            return double.NaN;
        }

        /// <summary>
        /// The variant the GoalSeek function uses: the same search as GoalSeek, but it keeps the
        /// caller's goal and disposes both clones before either return.
        /// </summary>
        private double GoalSeek3(Guid targetId, int targetGoal, Guid variableId, double variableMin, double variableMax, double precision, int iterMax)
        {
            var methodName = System.Reflection.MethodBase.GetCurrentMethod()?.Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var stopwatch = Stopwatch.StartNew();

            var workBusiness = (Objects.Product)_CurrentProduct.GetClonedProduct();
            workBusiness.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            var workBusiness2 = (Objects.Product)_CurrentProduct.GetClonedProduct();
            workBusiness2.SetCalculationState(CalculationState.ActivatedWithoutSolvers);

            var target = workBusiness.TechnicalPropertiesByIdDict[targetId];
            var variable = workBusiness.TechnicalPropertiesByIdDict[variableId];
            var a = variableMin;
            var b = variableMax;
            double fa = double.NaN, fb = double.NaN;
            var iterations = 0;
            double c;
            var d = (b - a) / 2;
            c = a + d;
            variable.Value = c;
            workBusiness.Calculate();
            var f = target.Value;

            Log.Debug("{0}.{1}: iteration={2}, variable={3} [c = (b - a) / 2], target={4} [f(c)]", LogTypeName, methodName, iterations, c, f);

            Func<Objects.Product, double, string, double> calculate = (product, input, message) =>
            {
                product.TechnicalPropertiesByIdDict[variableId].Value = input;
                product.Calculate();
                var indicator = product.TechnicalPropertiesByIdDict[targetId].Value;
                Log.Debug(message, LogTypeName, methodName, iterations + 1, input, indicator);
                return indicator;
            };

            Action[] actions = new Action[]
            {
                new Action(() => fa = calculate(workBusiness, a, "{0}.{1}: iteration={2}, variable={3} [a = c - d], target={4} [f(a)]")),
                new Action(() => fb = calculate(workBusiness2, b, "{0}.{1}: iteration={2}, variable={3} [b = c + d], target={4} [f(b)]"))
            };

            double indicatorA, indicatorB;
            do
            {
                // On convergence the clones are released before c is returned.
                if (f == targetGoal || (b - a) / 2 < precision)
                {
                    workBusiness.Dispose();
                    workBusiness2.Dispose();
                    Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, c, stopwatch.Elapsed);
                    return c;
                }

                d = d / 2;
                a = c - d;
                b = c + d;

                Parallel.For(0, 2, i => { actions[i](); });

                // Distance of each probe from the real goal: goal 5 with f(a) 4.2 and f(b) 6.1
                // gives 0.8 and 1.1, so c moves to a.
                indicatorA = Math.Abs(targetGoal - fa);
                indicatorB = Math.Abs(targetGoal - fb);
                if (indicatorA < indicatorB)
                {
                    c = a;
                    f = fa;
                    Log.Debug("{0}.{1}: iteration={2}, indicatorA={3} < indicatorB={4}, so set c=a", LogTypeName, methodName, iterations + 1, indicatorA, indicatorB);
                }
                else
                {
                    c = b;
                    f = fb;
                    Log.Debug("{0}.{1}: iteration={2}, indicatorB={3} < indicatorA={4}, so set c=b", LogTypeName, methodName, iterations + 1, indicatorB, indicatorA);
                }

                iterations++;
            } while (iterations < iterMax);

            workBusiness.Dispose();
            workBusiness2.Dispose();
            Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, double.NaN, stopwatch.Elapsed);
            // NaN means iterMax rounds passed without meeting either stop test.
            return double.NaN;
        }

        /// <summary>
        /// Taupunkt als Tref zurückliefern
        /// </summary>
        /// <param name="Trockentemp">Trockentemp</param>
        /// <param name="phi">phi in %</param>
        /// <param name="Luftdruck">Luftdruck in mbar</param>
        private double DewPointTemperature(double Trockentemp, double phi, double Luftdruck)
        {
            // Bisects for the temperature whose saturation pressure equals the air's actual vapour
            // pressure. Pw_Ist inverts Wassergehalt_X: with X equal to (R_Luft/R)·p/(P−p),
            // Luftdruck/(R_Luft/R/X + 1) equals p, so it recovers p as phi/100 times the
            // saturation pressure at the dry temperature. The arrays are used at indexes 1 to 3
            // only: 1 and 2 hold the interval ends and 3 the midpoint.
            double Tv, R, R_Luft, Psatt = double.NaN;
            var TKond_ = new double[4];
            var Pw_ = new double[4];
            var DifPw = new double[4];

            // Konstanten
            Tv = 647.25; // Kritische Temeratur in K
            R = 0.4615; // R(Wasser) in J/kgK
            R_Luft = 0.2872; // R(Luft) in J/kgK

            // Variablen
            var Tmin_Iter_Ta_ts = -40.0;

            // SDP berechnen
            var Pw_Ist = Luftdruck / (R_Luft / R / (Wassergehalt_X(Trockentemp, phi, Luftdruck)) + 1);

            // 100% überprüfen
            if (phi / 100 == 1)
            {
                // At exactly 100 % humidity, or when the Feuchttemp result lies within 0.01 K of
                // the dry temperature, the dry temperature is returned without iterating.
                return Trockentemp;
            }
            else if (Math.Abs(Trockentemp - Feuchttemp(Trockentemp, phi, Luftdruck)) < (0.01))
            {
                return Trockentemp;
            }

            // Intervallhalbierungsmethode
            TKond_[1] = Feuchttemp(Trockentemp, phi, Luftdruck);
            // The bracket runs from the Feuchttemp result down to the fixed lower bound of −40.
            TKond_[2] = Tmin_Iter_Ta_ts;

            // Bisection runs until the ends are within 0.01 K of each other; from a 60 K bracket
            // that takes 13 passes, because 60/2^13 ≈ 0.0073.
            while (Math.Abs(TKond_[1] - TKond_[2]) > (0.01))
            {
                TKond_[3] = (TKond_[1] + TKond_[2]) / 2;

                for (int i = 1; i <= 3; i++)
                {
                    // Each of the three temperatures is turned into Kelvin over Tv before
                    // Psaettigung is called.
                    double TV_4 = (TKond_[i] + 273.15) / Tv;
                    Psaettigung(TV_4, ref Psatt);
                    Pw_[i] = Psatt;

                    DifPw[i] = Pw_[i] - Pw_Ist;
                }
                // Whichever end has the same sign of pressure difference as the midpoint moves to
                // it, which keeps a sign change inside the bracket; if both ends share the
                // midpoint's sign, both move and the loop ends at that midpoint.
                if (DifPw[3] < 0 && DifPw[1] < 0)
                {
                    TKond_[1] = TKond_[3];
                }

                if (DifPw[3] > 0 && DifPw[1] > 0)
                {
                    TKond_[1] = TKond_[3];
                }

                if (DifPw[3] < 0 && DifPw[2] < 0)
                {
                    TKond_[2] = TKond_[3];
                }

                if (DifPw[3] > 0 && DifPw[2] > 0)
                {
                    TKond_[2] = TKond_[3];
                }
            }
            //Ergebnis
            return TKond_[3];
        }

        /// <summary>
        /// Returns (r_Luft/r)·p/(P−p), where p is phi/100 times the saturation pressure at the dry
        /// temperature and P is Luftdruck; phi 0 gives 0.
        /// </summary>
        private double Wassergehalt_X(double Trockentemp, double phi, double Luftdruck)
        {
            // Konstanten
            const double r_Luft = 0.2872; // R(Luft) in J/kgK
            const double r = 0.4615; // R(Wasser) in J/kgK

            var pswi = Saettigungsdruck(Trockentemp);
            //Partialdruck des Wasserdampfs in der umgebenden Luft
            var pw = Luftdruck - phi / 100 * pswi; //in mbar
            // Example: phi 50, saturation pressure 20 and Luftdruck 1000 give p = 10 and a result
            // of 0.2872/0.4615 · 10/990 ≈ 0.00629.
            return r_Luft / r * phi / 100 * pswi / pw;
        }

        /// <summary>
        /// Feuchttemperatur
        /// </summary>
        /// <param name="Trockentemp">Trockentemp</param>
        /// <param name="phi">phi in %</param>
        /// <param name="Luftdruck">Luftdruck in mbar</param>
        private double Feuchttemp(double Trockentemp, double phi, double Luftdruck)
        {
            // Konstanten
            double Tv, R, R_Luft, latente_Verdunstungswaerme;
            double spez_Waermekapazitaet_Wasserdampf, spez_Waermekapazitaet_Luft, spez_Waermekapazitaet_Wasser;
            Tv = 647.25; // Kritische temeratur in K
            R = 0.4615; // R(Wasser) in J/kgK
            R_Luft = 0.2872; // R(Luft) in J/kgK
            latente_Verdunstungswaerme = 2500;
            // kJ/kg Spezifische Enthalpie Wasser bei Kondensationstemperatur 0 C
            spez_Waermekapazitaet_Wasser = 4.19;
            // kJ/kgK Spezifische Waermekapazitaet Wasser
            spez_Waermekapazitaet_Luft = 1.0043;
            // kJ/kgK Spezifische Waermekapazitaet Luft
            spez_Waermekapazitaet_Wasserdampf = 1.86; // kJ/kgK Spezifische Waermekapazitaet Wasserdampf

            // Variablen
            double Trocken_Ta_ts = -40;
            double Pws = double.NaN;
            var Ts = new double[4];
            var DifXs = new double[4];
            var Pws_Ist = double.NaN;

            //
            // 100% relative Feuchte Pruefung
            //
            if (phi / 100 == 1)
            {
                // At exactly 100 % the dry temperature is returned and no iteration runs.
                return Trockentemp;
            }

            //
            // Schnittpunkt-Rechnung als Intervallhalbierungsverfahren unter
            // extra Berücksichtigung der starken Krümmung (positiv und negativ)
            // der Saettigungsdruck-Kurve
            // Kleinster und groesster relevanter Temperaturbereich bekannt
            //
            Ts[1] = Trockentemp;
            // Bisects between the dry temperature and −40 for the Ts at which the water content X
            // from the balance below equals the saturation water content X_s at Ts.
            Ts[2] = Trocken_Ta_ts;

            //
            // Intervall soll 0.01 K klein werden
            //
            while (Math.Abs(Ts[1] - Ts[2]) > 0.01)
            {
                // Intervallmitte als Hilfstemperatur
                Ts[3] = (Ts[1] + Ts[2]) / 2;

                for (int i = 1; i <= 3; i++)
                {
                    // Wasserbetrag mit Intervallhalbierung: X
                    double X_2 = Wassergehalt_X(Trockentemp, phi, Luftdruck);
                    double Trockenluft_X = spez_Waermekapazitaet_Luft * (Trockentemp);
                    double Kondensation_X = X_2 * (latente_Verdunstungswaerme + spez_Waermekapazitaet_Wasserdampf * Trockentemp);
                    double Wasser_X = Ts[i] * (-spez_Waermekapazitaet_Luft - spez_Waermekapazitaet_Wasser * X_2);
                    double HZaehler_X = Trockenluft_X + Kondensation_X + Wasser_X;
                    double HNenner_X = latente_Verdunstungswaerme + Ts[i] * (spez_Waermekapazitaet_Wasserdampf - spez_Waermekapazitaet_Wasser);
                    // Both the numerator and the denominator of X change linearly with Ts, so X is
                    // a smooth function of the trial temperature.
                    double X = HZaehler_X / HNenner_X;

                    // Wasserbetrag nach Formel: X_s
                    const double R_Saett = 0.4615; // J/kgK
                    const double R_Luft_Saett = 0.2872; // J/kgK
                    double TV_6 = (Ts[i] + 273.15) / Tv;
                    Psaettigung(TV_6, ref Pws);
                    Pws_Ist = Pws;
                    double R_Suft_Saett = Luftdruck * 100 - Pws_Ist * 100;
                    // The factor 100 on both pressures cancels in the ratio, so X_s equals
                    // (R_Luft/R)·Pws/(P−Pws) with the pressures in their original unit.
                    double X_s = R_Luft_Saett / R_Saett * ((Pws_Ist * 100) / R_Suft_Saett);

                    // Differenz fuer Nullstellen-Berechnung
                    var Diffs = X - X_s;
                    DifXs[i] = Diffs;
                }

                // Intervallhalbierungsverfahren
                if (DifXs[3] < 0 && DifXs[1] < 0)
                {
                    Ts[1] = Ts[3];
                }

                if (DifXs[3] > 0 && DifXs[1] > 0)
                {
                    Ts[1] = Ts[3];
                }

                if (DifXs[3] < 0 && DifXs[2] < 0)
                {
                    Ts[2] = Ts[3];
                }

                if (DifXs[3] > 0 && DifXs[2] > 0)
                {
                    Ts[2] = Ts[3];
                }
            }
            // Ergebnis
            return Ts[3];
        }

        /// <summary>
        /// Sättigungsdruck
        /// </summary>
        /// <param name="TV">TV</param>
        /// <param name="Psatt">Psatt</param>
        private void Psaettigung(double TV, ref double Psatt)
        {
            // IF, THEN, ELSE-Abfrage: Saettigungsdruckgleichungen
            // Sättigungsdruck aus Tk und T nach Hardy
            var a = new double[8];
            // Coefficients of the saturation-pressure series; Saettigungsdruck repeats the same
            // eight values.
            a[0] = -7.8889166;
            a[1] = 2.5514255;
            a[2] = -6.716169;
            a[3] = 33.239459;
            a[4] = -105.38479;
            a[5] = 174.35319;
            a[6] = -148.39348;
            a[7] = 48.631602;

            double ln_PV = 0;
            const double pkr = 2.209e7;
            for (int i = 0; i <= 7; i++)
            {
                // The exponents run 1, 1.5, 2 and so on up to 4.5; the double cast avoids integer
                // division, which would give 1, 1, 2, 2 and so on.
                ln_PV += a[i] * Math.Pow(1 - TV, (double) i / 2 + 1);
            }

            // The result goes out through the ref parameter, and callers copy it after each call.
            Psatt = pkr * Math.Exp(ln_PV / TV) / 100; //Psaettigung in mbar
        }

        /// <summary>
        /// Same series as Psaettigung, but it takes a Celsius temperature, builds (T + 273.15)/Tv
        /// itself and returns the value divided by 100 in the same way.
        /// </summary>
        private double Saettigungsdruck(double Trockentemp)
        {
            var a = new double[8];
            a[0] = -7.8889166;
            a[1] = 2.5514255;
            a[2] = -6.716169;
            a[3] = 33.239459;
            a[4] = -105.38479;
            a[5] = 174.35319;
            a[6] = -148.39348;
            a[7] = 48.631602;

            const double Tv = 647.25;
            const double pkr = 2.209e7;
            var TV4 = (Trockentemp + 273.15) / Tv;

            double ln_PV = 0;
            for (int i = 0; i <= 7; i++)
            {
                ln_PV += a[i] * Math.Pow(1 - TV4, (double) i / 2 + 1);
            }

            return pkr * Math.Exp(ln_PV / TV4) / 100;
        }

        /// <summary>
        /// Dichte von Wasser
        /// </summary>
        /// <param name="temperature">Trockentemperatur</param>
        private static double RhoW(double temperature)
        {
            // Fourth-degree polynomial in temperature; at 0 it returns the constant term 999.845.
            return 999.845 + 4.905657E-2 * temperature - 7.4228E-3 * Math.Pow(temperature, 2)
                   + 4.04304E-5 * Math.Pow(temperature, 3) - 1.26151E-7 * Math.Pow(temperature, 4);
        }

        /// <summary>
        /// Dynamische Viskosität von Wasser
        /// </summary>
        /// <param name="temperature">Trockentemperatur</param>
        private static double EtaW(double temperature)
        {
            // Fifth-degree polynomial divided by 1E4; at 0 it gives 17.86225/1E4 = 0.001786225.
            return (17.86225 - 0.61018 * temperature + 0.014451 * Math.Pow(temperature, 2) - 2.1935E-4 * Math.Pow(temperature, 3)
                    + 1.80699E-6 * Math.Pow(temperature, 4) - 6.0071E-9 * Math.Pow(temperature, 5)) / 1E4;
        }

        /// <summary>
        /// Spezifische Wärmekapazität von Wasser
        /// </summary>
        /// <param name="temperature">Trockentemperatur</param>
        private static double CW(double temperature)
        {
            // Fourth-degree polynomial; at 0 it returns the constant term 4.2168.
            return 4.2168 - 2.7299E-3 * temperature + 6.7084E-5 * Math.Pow(temperature, 2) - 6.80497E-7 * Math.Pow(temperature, 3)
                   + 2.8497E-9 * Math.Pow(temperature, 4);
        }

        private static double NueW(double temperature)
        {
            // Kinematic viscosity as dynamic viscosity over density; at 0 that is
            // 0.001786225/999.845 ≈ 1.7865E-6.
            return EtaW(temperature) / RhoW(temperature);
        }

        /// <summary>
        /// Wärmeleitfähigkeit Wasser
        /// </summary>
        /// <param name="t">Wassertemperatur</param>
        private static double LambW(double t)
        {
            // Cubic in t; at 0 it returns 0.5506.
            return 0.5506 + 0.276877E-02 * t - 0.23929E-04 * Math.Pow(t, 2) + 0.95774E-07 * Math.Pow(t, 3);
        }

        /// <summary>
        /// Spezifische Wärmekapazität von Luft
        /// </summary>
        /// <param name="temperature">mittlere temperature</param>
        private static double Cp_air(double temperature)
        {
            // Quadratic in temperature; at 0 it returns 1.00377.
            return 1.00377 + 0.514475E-4 * temperature + 0.305944E-7 * Math.Pow(temperature, 2);
        }

        /// <summary>
        /// Dichte von Luft
        /// </summary>
        /// <param name="temperature">mittlere temperature</param>
        private static double Rho_air(double temperature)
        {
            // Cubic in temperature; at 0 it returns 1.29229, and it falls with temperature through
            // the negative linear term.
            return 1.29229 - 0.46259E-02 * temperature + 0.13684E-04 * Math.Pow(temperature, 2) - 0.211465E-07 * Math.Pow(temperature, 3);
        }

        #region WT

        /// <summary>
        /// Finds the water flow at which the water-side heat, flow·ΔT·c·rho/3600, equals the
        /// air-side heat qFactor·velocity^qExponent·ΔT_log. Each round evaluates both sides at the
        /// two ends of the flow range, fits a line to each through those points, takes the flow
        /// where the lines cross and narrows the range around it. It stops when the two heats
        /// differ by less than 0.5 or after 20 rounds.
        /// </summary>
        private static double WT_WaterFlowIterated(double airFlow, double airIn, double waterTempIn, double waterTempOut, double area, double qFactor,
            double qExponent)
        {
            // Water heat capacity at the inlet temperature and water density at the mean of inlet
            // and outlet; the air properties use the air inlet temperature.
            var cWater = CW(waterTempIn);
            var rhoWater = RhoW((waterTempOut + waterTempIn) / 2);
            var cAir = Cp_air(airIn);
            var rhoAir = Rho_air(airIn);
            // Divides the air flow by the area and by 3600 to get the velocity fed to the air-side
            // term.
            var airVelocity = airFlow / area / 3600d;
            // Initial flow bounds from the air-side balance; see CalculateWaterFlowMin and
            // CalculateWaterFlowMax.
            var waterFlowMin = CalculateWaterFlowMin(airFlow, waterTempIn, waterTempOut, cWater, rhoWater, cAir, rhoAir);
            var waterFlowMax = CalculateWaterFlowMax(airFlow, airIn, waterTempIn, waterTempOut, cWater, rhoWater, cAir, rhoAir);
            // delta starts at half the range and halves each round, so the window placed around
            // each estimate shrinks geometrically.
            var delta = (waterFlowMax - waterFlowMin) / 2;
            var counter = 0;
            double qDif;
            double waterFlow = 0d;

            do
            {
                counter++;

                var qWaterMin = CalculateQWater(waterFlowMin, waterTempIn, waterTempOut, cWater, rhoWater);
                var qWaterMax = CalculateQWater(waterFlowMax, waterTempIn, waterTempOut, cWater, rhoWater);
                var airOutMin = CalculateAirOut(airIn, qWaterMin, airFlow, rhoAir, cAir);
                var airOutMax = CalculateAirOut(airIn, qWaterMax, airFlow, rhoAir, cAir);
                var dtLogMin = CalculateDtLogWaterTempOut(waterTempIn, airOutMin, waterTempOut, airIn);
                var dtLogMax = CalculateDtLogWaterTempOut(waterTempIn, airOutMax, waterTempOut, airIn);
                var qDtLogMin = CalculateQDtLogAirVelocity(qFactor, airVelocity, qExponent, dtLogMin);
                var qDtLogMax = CalculateQDtLogAirVelocity(qFactor, airVelocity, qExponent, dtLogMax);

                var waterSlope = CalculateSlope(qWaterMax, qWaterMin, waterFlowMax, waterFlowMin);
                var waterIntercept = CalculateIntercept(qWaterMin, waterSlope, waterFlowMin);
                var dtLogSlope = CalculateSlope(qDtLogMax, qDtLogMin, waterFlowMax, waterFlowMin);
                var dtLogIntercept = CalculateIntercept(qDtLogMin, dtLogSlope, waterFlowMin);
                // Crossing point of the two fitted lines; an estimate above waterFlowMax is pulled
                // to 0.1 below it.
                waterFlow = CalculateWaterFlow(dtLogIntercept, waterIntercept, waterSlope, dtLogSlope, waterFlowMax);

                var qWater = CalculateQWater(waterFlow, waterTempIn, waterTempOut, cWater, rhoWater);
                var airOut = CalculateAirOut(airIn, qWater, airFlow, rhoAir, cAir);
                var dtLog = CalculateDtLogWaterTempOut(waterTempIn, airOut, waterTempOut, airIn);
                var qDtLog = CalculateQDtLogAirVelocity(qFactor, airVelocity, qExponent, dtLog);
                qDif = Math.Abs(qWater - qDtLog);

                // Narrows the range to waterFlow ± delta, but moves each end only inward.
                AdjustWaterFlowRange(ref waterFlowMin, ref waterFlowMax, waterFlow, delta);
                delta /= 2;
            } while (qDif >= 0.5 && counter < 20);

            // Returns 0 when the last round's difference is still 0.5 or more.
            return qDif < 0.5 ? waterFlow : 0;
        }

        #endregion

        #region WL

        /// <summary>
        /// Same line-crossing search as WT_WaterFlowIterated, but the air side uses
        /// airFlow^qExponent times an Fw factor that depends on the water Reynolds number at each
        /// flow, and the loop breaks as soon as a round converges.
        /// </summary>
        private static double WL_WaterFlowIterated(double airFlow, double airIn, double waterTempIn, double waterTempOut, double qFactor, double qExponent,
            double tubeDiameter, double numCircuits, double k2, double k3, double k4, double k5, double k6, double k7)
        {
            var cWater = CW(waterTempIn);
            var rhoWater = RhoW((waterTempOut + waterTempIn) / 2);
            var cAir = Cp_air(airIn);
            var rhoAir = Rho_air(airIn);
            // Kinematic viscosity at the mean water temperature, held fixed for every Reynolds
            // number in the search.
            var nueWater = NueW((waterTempOut + waterTempIn) / 2);
            var waterFlowMin = CalculateWaterFlowMin(airFlow, waterTempIn, waterTempOut, cWater, rhoWater, cAir, rhoAir);
            var waterFlowMax = CalculateWaterFlowMax(airFlow, airIn, waterTempIn, waterTempOut, cWater, rhoWater, cAir, rhoAir);
            var delta = (waterFlowMax - waterFlowMin) / 2;
            var counter = 0;
            double waterFlow = 0d;
            var successful = false;

            while (counter < 20)
            {
                counter++;

                var qWaterMin = CalculateQWater(waterFlowMin, waterTempIn, waterTempOut, cWater, rhoWater);
                var qWaterMax = CalculateQWater(waterFlowMax, waterTempIn, waterTempOut, cWater, rhoWater);
                var airOutMin = CalculateAirOut(airIn, qWaterMin, airFlow, rhoAir, cAir);
                var airOutMax = CalculateAirOut(airIn, qWaterMax, airFlow, rhoAir, cAir);
                // An air outlet temperature above the water inlet is replaced by waterTempIn − 1
                // so that the logarithmic mean stays defined.
                airOutMin = airOutMin > waterTempIn ? waterTempIn - 1 : airOutMin;
                airOutMax = airOutMax > waterTempIn ? waterTempIn - 1 : airOutMax;
                var dtLogMin = CalculateDtLogWaterTempOut(waterTempIn, airOutMin, waterTempOut, airIn);
                var dtLogMax = CalculateDtLogWaterTempOut(waterTempIn, airOutMax, waterTempOut, airIn);

                var reMin = CalculateReynoldsNumber(waterFlowMin, numCircuits, tubeDiameter, nueWater);
                var reMax = CalculateReynoldsNumber(waterFlowMax, numCircuits, tubeDiameter, nueWater);
                var fwMin = CalculateFw(airFlow, reMin, k2, k3, k4, k5, k6, k7);
                var fwMax = CalculateFw(airFlow, reMax, k2, k3, k4, k5, k6, k7);
                var qDtLogMin = CalculateQDtLogAirFlow(qFactor, airFlow, qExponent, dtLogMin, fwMin);
                var qDtLogMax = CalculateQDtLogAirFlow(qFactor, airFlow, qExponent, dtLogMax, fwMax);

                var waterSlope = CalculateSlope(qWaterMax, qWaterMin, waterFlowMax, waterFlowMin);
                var waterIntercept = CalculateIntercept(qWaterMin, waterSlope, waterFlowMin);
                var dtLogSlope = CalculateSlope(qDtLogMax, qDtLogMin, waterFlowMax, waterFlowMin);
                waterFlow = (CalculateIntercept(qDtLogMin, dtLogSlope, waterFlowMin) - waterIntercept) / (waterSlope - dtLogSlope);
                // Any estimate above waterFlowMax − 0.1 is capped at that value.
                waterFlow = Math.Min(waterFlow, waterFlowMax - 0.1);

                var qWater = CalculateQWater(waterFlow, waterTempIn, waterTempOut, cWater, rhoWater);
                // The air outlet used in the check is not clamped, unlike those at the range ends.
                var airOut = CalculateAirOut(airIn, qWater, airFlow, rhoAir, cAir);
                var dtLog = CalculateDtLogWaterTempOut(waterTempIn, airOut, waterTempOut, airIn);
                var re = CalculateReynoldsNumber(waterFlow, numCircuits, tubeDiameter, nueWater);
                var fw = CalculateFw(airFlow, re, k2, k3, k4, k5, k6, k7);
                var qDtLog = CalculateQDtLogAirFlow(qFactor, airFlow, qExponent, dtLog, fw);

                // Converged when the water-side and air-side heats differ by less than 0.5.
                if (Math.Abs(qWater - qDtLog) < 0.5)
                {
                    successful = true;
                    break;
                }

                AdjustWaterFlowRange(ref waterFlowMin, ref waterFlowMax, waterFlow, delta);
                delta /= 2;
            }

            return successful ? waterFlow : 0;
        }

        /// <summary>
        /// Finds the water flow that delivers a given capacity. The air outlet follows directly
        /// from the capacity; each round then interpolates the flow on a logarithmic scale between
        /// two bounding flows, taking ln(flow) as linear in the air-side capacity, and checks the
        /// mismatch at that flow. It returns 0 when 20 rounds pass without a mismatch below 0.5.
        /// </summary>
        private static double WL_WaterFlowFromCapaIterated(double airFlow, double airIn, double waterTempIn, double capacity, double qFactor,
            double qExponent, double tubeDiameter, double numCircuits, double k2, double k3, double k4, double k5, double k6, double k7)
        {
            string methodName = System.Reflection.MethodBase.GetCurrentMethod()?.Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var stopwatch = Stopwatch.StartNew();

            var cWater = CW(waterTempIn);
            var rhoWater = RhoW(waterTempIn);
            var cAir = Cp_air(airIn);
            var rhoAir = Rho_air(airIn);
            // Computed once, because the capacity, and with it the air-side temperature rise, is
            // fixed.
            var airOut = airIn + capacity / airFlow / cAir / rhoAir * 3.6;
            // The bounds give water temperature drops of exactly 20 at the minimum flow and 2 at
            // the maximum, since waterOut = waterTempIn − capacity/flow/c/rho·3600.
            var wasserdurchsatzMin = capacity / 20 / cWater / rhoWater * 3600;
            var wasserdurchsatzMax = capacity / 2 / cWater / rhoWater * 3600;
            var dif = (wasserdurchsatzMax - wasserdurchsatzMin) / 2;
            var counter = 0;
            double volume = 0;
            bool isSuccessful = false;
            do
            {
                counter++;
                {
                    var waterOut1 = waterTempIn - capacity / wasserdurchsatzMin / cWater / rhoWater * 3600;
                    var waterOut2 = waterTempIn - capacity / wasserdurchsatzMax / cWater / rhoWater * 3600;

                    // Logarithmic mean temperature difference, written out inline for each
                    // bounding flow.
                    var dy = Math.Log((waterTempIn - airOut) / (waterOut1 - airIn));
                    var result1 = (waterTempIn - airOut - (waterOut1 - airIn)) / dy;
                    dy = Math.Log((waterTempIn - airOut) / (waterOut2 - airIn));
                    var result2 = (waterTempIn - airOut - (waterOut2 - airIn)) / dy;

                    // tubeDiameter is divided by 1000 before it reaches ReW, whose di is in
                    // metres; each Reynolds number uses the mean water temperature at that flow.
                    var reMin = ReW(wasserdurchsatzMin / numCircuits, tubeDiameter / 1000d, (waterTempIn + waterOut1) / 2, 0);
                    var reMax = ReW(wasserdurchsatzMax / numCircuits, tubeDiameter / 1000d, (waterTempIn + waterOut2) / 2, 0);
                    var fw = CalculateFw(airFlow, reMin, k2, k3, k4, k5, k6, k7);
                    var fw1 = CalculateFw(airFlow, reMax, k2, k3, k4, k5, k6, k7);

                    var result9 = qFactor * Math.Pow(airFlow, qExponent) * result1 * fw;
                    var result3 = qFactor * Math.Pow(airFlow, qExponent) * result2 * fw1;

                    // Slope of ln(flow) against the air-side capacity between the two bounds.
                    var lMax = Math.Log(wasserdurchsatzMax / wasserdurchsatzMin) / (result3 - result9);

                    // Equals wasserdurchsatzMin·exp(lMax·(capacity − result9)): the minimum flow
                    // when capacity equals result9 and the maximum flow when capacity equals
                    // result3.
                    volume = wasserdurchsatzMin / Math.Exp(result9 * lMax) * Math.Exp(capacity * lMax);

                    var waterOut = waterTempIn - capacity / volume / cWater / rhoWater * 3600;
                    var tdl1 = (waterTempIn - airOut - (waterOut - airIn)) / Math.Log(((waterTempIn - airOut) / (waterOut - airIn)));
                    var reVolume = ReW(volume / numCircuits, tubeDiameter / 1000, (waterTempIn + waterOut) / 2, 0);
                    var fw2 = CalculateFw(airFlow, reVolume, k2, k3, k4, k5, k6, k7);

                    var vdifneu = Math.Abs(capacity - qFactor * Math.Pow(airFlow, qExponent) * tdl1 * fw2);

                    // The bounds are narrowed before the convergence test, so they change even in
                    // the final round.
                    if (volume - dif > wasserdurchsatzMin)
                    {
                        wasserdurchsatzMin = volume - dif;
                    }

                    if (volume + dif < wasserdurchsatzMax)
                    {
                        wasserdurchsatzMax = volume + dif;
                    }

                    dif /= 2;
                    // Converged when the air-side capacity at the new flow is within 0.5 of the
                    // target.
                    if (vdifneu < 0.5)
                    {
                        isSuccessful = true;
                        break;
                    }
                }
            } while (counter < 20);

            Log.Debug("{0}.{1}: EXIT with result {2} : {3}", LogTypeName, methodName, isSuccessful ? volume : 0d, stopwatch.Elapsed);
            return isSuccessful ? volume : 0;
        }

        #endregion

        #region WX

        /// <summary>
        /// Finds the water return temperature for a known water flow, searching between airIn + 0.1
        /// and waterTempIn − 0.1 with the same line-crossing method; convergence needs a heat
        /// difference below 0.1.
        /// </summary>
        private static double Wx_WaterReturnIterated(double airFlow, double airIn, double waterTempIn, double waterFlow, double area, double qFactor,
            double qExponent)
        {
            var cWasser = CW(waterTempIn);
            var rhoWasser = RhoW(waterTempIn);
            var cLuft = Cp_air(airIn);
            var rLuft = Rho_air(airIn);
            var airVelocity = airFlow / area / 3600d;
            var waterReturnMin = airIn + 0.1;
            var waterReturnMax = waterTempIn - 0.1;

            var delta = (waterReturnMax - waterReturnMin) / 2;
            var counter = 0;
            double waterReturn = 0d;
            var successful = false;

            while (counter < 20)
            {
                counter++;

                var qMin = CalculateQWater(waterFlow, waterTempIn, waterReturnMin, cWasser, rhoWasser);
                var qMax = CalculateQWater(waterFlow, waterTempIn, waterReturnMax, cWasser, rhoWasser);
                var airOut1 = CalculateAirOut(airIn, qMin, airFlow, rLuft, cLuft);
                var airOut2 = CalculateAirOut(airIn, qMax, airFlow, rLuft, cLuft);
                // Air outlet capped one degree below the water inlet to keep the logarithm's
                // argument positive at the range ends.
                airOut1 = Math.Min(airOut1, waterTempIn - 1);
                airOut2 = Math.Min(airOut2, waterTempIn - 1);
                var wa11 = CalculateDtLogWaterReturn(waterTempIn, airOut1, waterReturnMin, airIn);
                var wa12 = CalculateDtLogWaterReturn(waterTempIn, airOut2, waterReturnMax, airIn);
                var b1 = CalculateQDtLogAirVelocity(qFactor, airVelocity, qExponent, wa11);
                var b2 = CalculateQDtLogAirVelocity(qFactor, airVelocity, qExponent, wa12);

                var waterSlope = (qMax - qMin) / (waterReturnMax - waterReturnMin);
                var waterIntercept = qMin - waterSlope * waterReturnMin;
                var dtLogSlope = (b2 - b1) / (waterReturnMax - waterReturnMin);
                waterReturn = (b1 - dtLogSlope * waterReturnMin - waterIntercept) / (waterSlope - dtLogSlope);
                // Capped at the upper bound only; there is no lower cap.
                waterReturn = Math.Min(waterReturn, waterReturnMax);

                // Density is updated to the mean temperature of the new estimate, and this value
                // stays in use for later rounds' end-point calculations.
                rhoWasser = RhoW((waterReturn + waterTempIn) / 2);
                var q = CalculateQWater(waterFlow, waterTempIn, waterReturn, cWasser, rhoWasser);
                var temp = CalculateAirOut(airIn, q, airFlow, rLuft, cLuft);
                // Capped 0.1 below the water inlet here, not 1 as at the range ends.
                temp = Math.Min(temp, waterTempIn - 0.1);

                var wwa22 = CalculateDtLogWaterReturn(waterTempIn, temp, waterReturn, airIn);
                var bb2 = CalculateQDtLogAirVelocity(qFactor, airVelocity, qExponent, wwa22);

                if (Math.Abs(q - bb2) < 0.1)
                {
                    successful = true;
                    break;
                }

                // The window halves each round, and AdjustWaterReturnRange also keeps max above
                // min.
                AdjustWaterReturnRange(ref waterReturnMin, ref waterReturnMax, waterReturn, delta);
                delta /= 2;
            }

            return successful ? waterReturn : 0;
        }

        /// <summary>
        /// Two-point log-linear interpolation: log mean differences tL1 and tL2 are computed for
        /// return temperatures airIn + 2 and waterTempIn − 2, ln(return) is taken as linear in
        /// dtLog through those two points, and the return temperature at the given dtLog is read
        /// off.
        /// </summary>
        private static double Wx_WaterReturn(double airIn, double airOut, double waterTempIn, double dtLog)
        {
            var airInFixed = airIn + 2;
            var waterTempInFixed = waterTempIn - 2;

            var tL1 = CalculateDtLogWaterReturn(waterTempIn, airOut, airInFixed, airIn);
            var tL2 = CalculateDtLogWaterReturn(waterTempIn, airOut, waterTempInFixed, airIn);

            var m = Math.Log(airInFixed / waterTempInFixed) / (tL1 - tL2);

            // Equals airInFixed·exp(m·(dtLog − tL1)), which gives airIn + 2 at tL1 and waterTempIn
            // − 2 at tL2. If the two fixed temperatures have opposite signs or either is zero, the
            // logarithm has no finite value.
            return airInFixed / Math.Exp(m * tL1) * Math.Exp(m * dtLog);
        }

        private static double CalculateWaterFlowMin(double airFlow, double waterTempIn, double waterTempOut, double cWater, double rhoWater, double cAir,
            double rhoAir)
        {
            // Example: airFlow 1000, cAir 1, rhoAir 1.2, an outlet 10 below the inlet, cWater 4.2
            // and rhoWater 1000 give 1000·(−0.5)·1.2 = −600, then /(−10) = 60, then /4.2/1000·1000
            // ≈ 14.29. The result is positive only when waterTempOut is below waterTempIn.
            return airFlow * -0.5 * cAir * rhoAir / (waterTempOut - waterTempIn) / cWater / rhoWater * 1000;
        }

        private static double CalculateWaterFlowMax(double airFlow, double airIn, double waterTempIn, double waterTempOut, double cWater, double rhoWater,
            double cAir, double rhoAir)
        {
            // Same form as the minimum with (airIn − waterTempIn + 0.0001) in place of −0.5; the
            // addend keeps the product non-zero when airIn equals waterTempIn. With airIn 20,
            // waterTempIn 60 and the numbers above, it gives about 1142.86.
            return airFlow * (airIn - waterTempIn + 0.0001) * cAir * rhoAir / (waterTempOut - waterTempIn) / cWater / rhoWater * 1000;
        }

        private static double CalculateQWater(double waterFlow, double waterTempIn, double waterTempOut, double cWater, double rhoWater)
        {
            // Heat given up by the water: flow 1000, a 10 K drop, c 4.2 and rho 1000 give
            // 1000·10·4.2·1000/3600 ≈ 11667.
            return waterFlow * (waterTempIn - waterTempOut) * cWater * rhoWater / 3600;
        }

        private static double CalculateAirOut(double airIn, double qWater, double airFlow, double rhoAir, double cAir)
        {
            // Air outlet temperature after taking up qWater: airIn plus qWater/airFlow/rhoAir/cAir
            // scaled by 3.6.
            return airIn + qWater / airFlow / rhoAir / cAir * 3.6;
        }

        private static double CalculateDtLogWaterTempOut(double waterTempIn, double airOut, double waterTempOut, double airIn)
        {
            // Logarithmic mean of (waterTempIn − airOut) and (waterTempOut − airIn). Equal
            // differences give 0/0, which is NaN, and differences of opposite sign give NaN from
            // Math.Log; the WL and Wx solvers clamp airOut below waterTempIn, which keeps the
            // first difference positive.
            return (waterTempIn - airOut - (waterTempOut - airIn)) / Math.Log((waterTempIn - airOut) / (waterTempOut - airIn));
        }
        private static double CalculateDtLogWaterReturn(double waterTempIn, double airOut, double waterReturn, double airIn)
        {
            // Same formula with the water return temperature in place of the outlet; the Wx
            // solvers use this one.
            return (waterTempIn - airOut - (waterReturn - airIn)) / Math.Log((waterTempIn - airOut) / (waterReturn - airIn));
        }

        private static double CalculateQDtLogAirVelocity(double qFactor, double airVelocity, double qExponent, double dtLog)
        {
            // Air-side heat from velocity: qFactor·velocity^qExponent·dtLog.
            return qFactor * Math.Pow(airVelocity, qExponent) * dtLog;
        }

        private static double CalculateQDtLogAirFlow(double qFactor, double airFlow, double qExponent, double dtLog, double fw)
        {
            // Air-side heat from flow: the flow itself is raised to qExponent, and the product is
            // scaled by the Fw factor.
            return qFactor * Math.Pow(airFlow, qExponent) * dtLog * fw;
        }

        private static double CalculateSlope(double y2, double y1, double x2, double x1)
        {
            // Slope through (x1, y1) and (x2, y2); equal x values give infinity or NaN.
            return (y2 - y1) / (x2 - x1);
        }

        private static double CalculateIntercept(double y, double slope, double x)
        {
            // Intercept of the line with that slope through (x, y).
            return y - slope * x;
        }

        private static double CalculateWaterFlow(double aDtLog, double aw, double bw, double bDtLog, double waterFlowMax)
        {
            // Solves aDtLog + bDtLog·x = aw + bw·x, giving x = (aDtLog − aw)/(bw − bDtLog); a
            // result above waterFlowMax becomes waterFlowMax − 0.1.
            var result = (aDtLog - aw) / (bw - bDtLog);
            return result > waterFlowMax ? waterFlowMax - 0.1 : result;
        }

        /// <summary>
        /// Example: range [10, 50], waterFlow 30 and delta 5 give [25, 35]; with waterFlow 12 and
        /// delta 5 the lower end stays 10, because 7 is not above it.
        /// </summary>
        private static void AdjustWaterFlowRange(ref double waterFlowMin, ref double waterFlowMax, double waterFlow, double delta)
        {
            if (waterFlow - delta > waterFlowMin)
            {
                waterFlowMin = waterFlow - delta;
            }

            if (waterFlow + delta < waterFlowMax)
            {
                waterFlowMax = waterFlow + delta;
            }
        }

        private static double CalculateReynoldsNumber(double waterFlow, double numCircuits, double tubeDiameter, double nuW)
        {
            // Reynolds number per circuit; a numCircuits or nuW of zero gives infinity.
            return waterFlow / numCircuits / 3600 / tubeDiameter / 0.7853981634 / nuW;
        }

        private static double CalculateFw(double airFlow, double re, double k2, double k3, double k4, double k5, double k6, double k7)
        {
            // At re 0 this is k4·ln(airFlow) + k5 + k2·airFlow^k3; as re grows with
            // k6·exp(k7·airFlow) positive, the exponential factor tends to zero and Fw approaches
            // k2·airFlow^k3. airFlow must be positive for the logarithm.
            return (k4 * Math.Log(airFlow) + k5) * Math.Exp(-1 * re / (k6 * Math.Exp(airFlow * k7))) + k2 * Math.Pow(airFlow, k3);
        }

        /// <summary>
        /// Same narrowing as AdjustWaterFlowRange, plus a repair: if the bounds cross, max is set
        /// 0.001 above min, so the next slope never divides by a zero or negative width.
        /// </summary>
        private static void AdjustWaterReturnRange(ref double waterReturnMin, ref double waterReturnMax, double waterReturn, double delta)
        {
            if (waterReturn - delta > waterReturnMin)
            {
                waterReturnMin = waterReturn - delta;
            }

            if (waterReturn + delta < waterReturnMax)
            {
                waterReturnMax = waterReturn + delta;
            }

            if (waterReturnMax < waterReturnMin)
            {
                waterReturnMax = waterReturnMin + 0.001;
            }
        }

        #endregion

        #region ReW

        /// <summary>
        /// Reynoldszahl Wasser
        /// </summary>
        /// <param name="VolFlow">m³/h</param>
        /// <param name="di">m</param>
        /// <param name="t">C</param>
        /// <param name="Ai"></param>
        private static double ReW(double VolFlow, double di, double t, double Ai)
        {
            // Velocity from WaterFlow times the diameter, over the kinematic viscosity at
            // temperature t.
            return WaterFlow(VolFlow, di, Ai) * di / NueW(t);
        }

        /// <summary>
        /// Wasserdurchsatz
        /// </summary>
        /// <param name="VolFlow">„Q[L/h]“</param>
        /// <param name="di">„D[m]“</param>
        /// <param name="Ai"></param>
        /// <returns>wDts in m/s</returns>
        private static double WaterFlow(double VolFlow, double di, double Ai)
        {
            // An Ai of exactly 0 selects the circular cross-section π·di²/4; any other Ai is used
            // directly as the area.
            var a = (Ai == 0) ? Math.Pow(di, 2) * Math.PI / 4 : Ai;
            // Dividing by 3600 and by 1000 turns litres per hour into cubic metres per second
            // before the division by the area.
            return VolFlow / 3600 / 1000 / a;
        }

        #endregion

        /// <summary>
        /// Get current parent strategy
        /// </summary>
        private string GetStrategyId()
        {
            // Guid.ToString() gives the lowercase hyphenated form, the same form
            // CheckParentStrategyAndSetChildStrategy uses for its lookup.
            return _CurrentProduct.StrategyId.ToString();
        }

        /// <summary>
        /// Get current parent accessory strategy
        /// </summary>
        private string GetAccStrategyId(Guid accessoryGroupId)
        {
            // Indexes the accessory group without a presence check.
            return _CurrentProduct.Accessories[accessoryGroupId].StrategyId.ToString();
        }

        private bool HasAccessory(Guid accessoryGroupId)
        {
            // Lets an expression guard the Acc functions that index Accessories directly.
            return _CurrentProduct.Accessories.ContainsKey(accessoryGroupId);
        }

        /// <summary>
        /// Get the count of selected accessories by groupid
        /// </summary>
        /// <param name="accessoryGroupId"></param>
        private int GetAccQuantity(Guid accessoryGroupId)
        {
            // A group with no selection entry counts as quantity 0.
            if (!_CurrentProduct.AccessorySelection.TryGetValue(accessoryGroupId, out var accessorySelectionData))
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
            // The short-circuit && keeps a missing accessory group from being indexed.
            return _CurrentProduct.Accessories.ContainsKey(accessoryGroupId) && _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict.ContainsKey(propertyId);
        }

        private double GetPropertyValue(Guid propertyId)
        {
            // Indexes without a presence check; HasProperty can guard it.
            return _CurrentProduct.TechnicalPropertiesByIdDict[propertyId].Value;
        }

        private double GetAccPropertyValue(Guid accessoryGroupId, Guid propertyId)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict[propertyId].Value;
        }

        private double GetPropertyValueSI(Guid propertyId)
        {
            // Needs the concrete Objects.TechnicalProperty, whose Unit holds the stored unit
            // string.
            var prop = _CurrentProduct.TechnicalPropertiesByIdDict[propertyId] as Objects.TechnicalProperty;

            var unit = UnitsHelper.CreateUnitFromString(prop.Unit);
            var targetUnit = UnitsHelper.GetTargetUnit(CYSADEXSystemOfUnits.SI, unit);
            // Converts Value from the stored unit to the SI unit that UnitsHelper picks for it.
            return UnitsHelper.Convert(prop.Value, unit.ToString(), targetUnit.ToString());
        }

        private double GetAccPropertyValueSI(Guid accessoryGroupId, Guid propertyId)
        {
            var prop = _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict[propertyId] as Objects.TechnicalProperty;

            var unit = UnitsHelper.CreateUnitFromString(prop.Unit);
            var targetUnit = UnitsHelper.GetTargetUnit(CYSADEXSystemOfUnits.SI, unit);
            return UnitsHelper.Convert(prop.Value, unit.ToString(), targetUnit.ToString());
        }

        private string GetPropertyUnitBySymbol(string propertySymbol)
        {
            // Single throws when no property or more than one property has the symbol; the ==
            // comparison is ordinal and case-sensitive.
            return _CurrentProduct.AllTechnicalProperties.Single(p => p.Symbol == propertySymbol).DisplayUnit;
        }

        private string GetAccPropertyUnitBySymbol(Guid accessoryGroupId, string propertySymbol)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].AllTechnicalProperties.Single(p => p.Symbol == propertySymbol).DisplayUnit;
        }

        private string GetPropertyUnitById(Guid propertyId)
        {
            // Returns DisplayUnit, while GetTargetPropertyUnit returns the stored Unit.
            return _CurrentProduct.TechnicalPropertiesByIdDict[propertyId].DisplayUnit;
        }

        private string GetAccPropertyUnitById(Guid accessoryGroupId, Guid propertyId)
        {
            return _CurrentProduct.Accessories[accessoryGroupId].TechnicalPropertiesByIdDict[propertyId].DisplayUnit;
        }

        private string GetTargetPropertyUnit()
        {
            if (_CurrentTargetProperty != null)
            {
                // Only EvaluateIConvertible sets the target property; without one, an empty string
                // is returned.
                return ((Objects.TechnicalProperty)_CurrentTargetProperty).Unit;
            }
            return string.Empty;
        }

        private double GetNaN()
        {
            return double.NaN;
        }

        private double GetPositiveInfinity()
        {
            return double.PositiveInfinity;
        }

        private double GetNegativeInfinity()
        {
            return double.NegativeInfinity;
        }

        /// <summary>
        /// Re-runs the calculator item that computes the target property's Value, if there is one,
        /// and passes the key through as a double, so 3 becomes 3.0.
        /// </summary>
        private double EnforceUpdateValues(int selectedKey)
        {
            if (_CurrentTargetProperty != null)
            {
                // Only the first item matching the target property's id and the Value target is
                // executed.
                var calculatorItem = _CurrentProduct.AllCalculatorItems.FirstOrDefault(c => c.Key.TechnicalPropertyId == _CurrentTargetProperty.Id && c.Key.Target == TechnicalPropertyTarget.Value);
                if (calculatorItem != null)
                {
                    calculatorItem.Execute();
                }
            }
            return Convert.ToDouble(selectedKey);
        }

        private double EnforceUpdateValues(double selectedKey)
        {
            if (_CurrentTargetProperty != null)
            {
                // Same lookup and execution as the int overload; the key is returned unchanged.
                var calculatorItem = _CurrentProduct.AllCalculatorItems.FirstOrDefault(c => c.Key.TechnicalPropertyId == _CurrentTargetProperty.Id && c.Key.Target == TechnicalPropertyTarget.Value);
                if (calculatorItem != null)
                {
                    calculatorItem.Execute();
                }
            }
            return selectedKey;
        }

        private bool SynchronizeChildPropertyValue(Guid technicalPropertyId)
        {
            // Copies one property value from parent to child under the same id, so both products
            // must contain it.
            var parentValue = _CurrentProduct.TechnicalPropertiesByIdDict[technicalPropertyId];
            _ChildProduct.TechnicalPropertiesByIdDict[technicalPropertyId].Value = parentValue.Value;
            return true;
        }

        private bool SynchronizeParentWithChildTechPropertyValue(Guid parentTechnicalPropertyId, Guid childTechnicalPropertyId)
        {
            // Like SynchronizeChildPropertyValue, but the parent and child ids may differ.
            var parentValue = _CurrentProduct.TechnicalPropertiesByIdDict[parentTechnicalPropertyId];
            _ChildProduct.TechnicalPropertiesByIdDict[childTechnicalPropertyId].Value = parentValue.Value;
            return true;
        }

        private bool SetChildTechPropertyValue(Guid childTechnicalPropertyId, double value)
        {
            // Needs _ChildProduct from the product overload of EvaluateWithChild.
            _ChildProduct.TechnicalPropertiesByIdDict[childTechnicalPropertyId].Value = value;
            return true;
        }

        private ValidationResult Validated(int type, string message)
        {
            // Enum.Parse on the number's text accepts any integer, even one with no named member,
            // so 7 parses to ValidationResultType 7.
            return new ValidationResult(
                    (ValidationResultType)Enum.Parse(typeof(ValidationResultType), type.ToString()),
                    message,
                    "Formula",
                    this);
        }

        private ValidationResult Validated(int type, int validity, string message)
        {
            var severity = (ValidationResultType)Enum.Parse(typeof(ValidationResultType), type.ToString());
            // The validity is parsed the same way from its integer.
            var valid = (TechnicalPropertyValidity)Enum.Parse(typeof(TechnicalPropertyValidity), validity.ToString());
            return new ValidationResult(
                    severity,
                    valid,
                    message,
                    "Formula",
                    this);
        }

        private string Translate(string text)
        {
            // Delegates to the service given to the constructor; after Dispose that field is null.
            return _translationService.Translate(text);
        }

        private string TranslateFormat(string format, params object[] args)
        {
            // Passes true as the service's second argument, followed by the format arguments.
            return _translationService.TranslateFormat(format, true, args);
        }

        private string Format(string format, params object[] args)
        {
            // string.Format with the current culture; a placeholder index beyond the arguments
            // throws FormatException, as {1} does with only one argument.
            return string.Format(format, args);
        }

        #endregion

        #region IDisposable Support

        /// <summary>
        /// Dispose pattern without a finaliser: the managed branch unhooks EvaluateFunction and
        /// drops references, and _Disposed turns later calls into no-ops. An Evaluate call after
        /// disposal reaches the null _Expression.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!_Disposed)
            {
                if (disposing)
                {
                    // After unsubscribing, the expression object holds no reference back to this
                    // instance.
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
