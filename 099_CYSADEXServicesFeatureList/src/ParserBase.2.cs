/*
 * Routes a parsed order request to a per-product parser, chosen by its product type, for three
 * operations: deciding whether a price can be evaluated, building the article code used to look up
 * a price, and building the ERP feature list. In each operation a generic request skips the
 * product type and goes to the generic parser. The protected static helpers below serve the
 * product parsers. CheckOptions picks a matching option from dash-separated order-code parts, and
 * the Map family copies values into an ERP attribute dictionary under strict validation. The
 * surface helpers turn surface and RAL entries into a gloss level.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using CYSADEX.Services.FeatureList.Parser;
using CYSADEX.Services.FeatureList.Parser.Accesories;
using NLog;
using CYSADEX.Services.FeatureList.Parser.Legacy.OldOrdercode;

namespace CYSADEX.Services.FeatureList
{
    /// <summary>
    /// Every member is static, and the protected constructor allows subclasses but no direct
    /// instances. The loggers and the product-type list are static state that is not reassigned
    /// after type initialization.
    /// </summary>
    public abstract class ParserBase
    {
        #region Constants & Fields

        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserBase).FullName);
        /// <summary>
        /// Combined with the current method name through reflection to form the prefix of each log
        /// message written here.
        /// </summary>
        private static readonly string LogTypeName = "ParserBase";

        /// <summary>
        /// A lower-case allow-list read only by EvaluatePriceRequest, after it lower-cases the
        /// request's product type, so entries must stay lower-case. Entries such as "undefined",
        /// "grilles" and "industry" pass that check but have no case in its switch, so they
        /// evaluate to false. GenerateArticlePriceRequest and CreateFeatureList never consult this
        /// list.
        /// </summary>
        private static readonly List<string> ProductTypes = new List<string>
        {
            "undefined",
            "swirldiffuser",
            "ceilingdiffuser",
            "slotdiffuser",
            "nozzles",
            "grilles",
            "industry",
            "airwatersystems",
            "displacementflowdiffuser",
            "silencers",
            "nozzletubediffuser",
            "labcontrol",
            "silencersvfc",
            "labcontrolaccessories",
            "airdiffuserext",
            "xcube",
            "firedamperseu",
            "filterext",
            "filterairdiffuserext",
            "multileafdampers",
            "jalledor",
            "smokedetectors",
            "weatherlouvre",
            "jetnozzleext",
            "airwatersystemsext",
            "xcubeaccessories",
            "xaircontrol",
            "smokecontroldampers",
            "discvalve",
            "industrydiffuser",
            "accessories",
            "xaircontrolaccessories",
            "xsenssensors"
        };

        #endregion

        #region Enums

        /// <summary>
        /// Only the member names matter in this class: GetRalGlossLevel returns them through
        /// Enum.GetName as strings such as "GE30", and no code here reads the numeric values.
        /// </summary>
        private enum GlossLevels
        {
            GE70 = 0,
            GE50 = 1,
            GE30 = 2,
            GE20 = 3
        }

        #endregion

        #region Constructor

        /// <summary>
        /// Protected and empty, so subclasses can exist while ParserBase itself can never be
        /// instantiated.
        /// </summary>
        protected ParserBase()
        {
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// This method evaluates OrderCode.
        /// All unknown values of the order code are simply ignored.
        /// </summary>
        /// <param name="request">Single Order Request which is parsed.</param>
        /// <param name="userGroup">User - group.</param>
        /// <param name="cysadexVersion">CYSADEX p5 Version.</param>
        /// <returns>Typed or generic order code evaluated.</returns>
        public static bool EvaluatePriceRequest(IParserInput request, string userGroup, Version cysadexVersion)
        {
            // Built through reflection on every call, even when logging is off, and used as the
            // prefix of each log message from this method.
            string methodHeader = string.Concat(ParserBase.LogTypeName, ".", MethodBase.GetCurrentMethod().Name);
            // The level check keeps the message from being built when debug output is disabled.
            if (ParserBase.Log.IsDebugEnabled)
            {
                ParserBase.Log.Debug(methodHeader + " enter.");
            }

            // Stays false unless a parser assigns it. Because the catch below only logs, a parser
            // exception returns whatever result held before it was thrown.
            bool result = false;
            try
            {
                // If the request is generic, use the generic parser.
                if (request.IsGeneric)
                {
                    // Generic requests skip the blank and allow-list checks below, so a generic
                    // request with no product type is still evaluated.
                    result = ParserGeneric.EvaluateRequest(request);
                }
                else
                {
                    // When product type is not specified the order code is rejected.
                    if (string.IsNullOrWhiteSpace(request.ProductType))
                    {
                        // This rejection has to come before the allow-list check, because ToLower
                        // on a null ProductType would throw.
                        if (ParserBase.Log.IsWarnEnabled)
                        {
                            ParserBase.Log.Warn(methodHeader + " Exit and rejected '" + request.Ordercode + "' for no product type defined.");
                        }
                        return false;
                    }

                    // If one product type is not catched as known type, the complete order-code is rejected.
                    if (!ParserBase.ProductTypes.Contains(request.ProductType.ToLower()))
                    {
                        if (ParserBase.Log.IsInfoEnabled)
                        {
                            ParserBase.Log.Info(methodHeader + " Exit and rejected '" + request.Ordercode + "' for unknown product type '" + request.ProductType + "'.");
                        }
                        return false;
                    }

                    // Evaluate order code depending on type.
                    switch (request.ProductType.ToLowerInvariant())
                    {
                        // A type that passes the allow-list but has no case here leaves result
                        // false. The xcube and xcubeaccessories parsers are the only ones that
                        // also receive the caller's version.
                        case "displacementflowdiffuser":
                            result = ParserDisplaycementFlowDifusers.EvaluateRequest(request);
                            break;
                        case "labcontrolaccessories":
                            result = ParserLabControlAccessories.EvaluateRequest(request);
                            break;
                        case "airdiffuserext":
                            result = ParserAirDiffusersExt.EvaluateRequest(request);
                            break;
                        case "jalledor":
                            result = ParserJalleDor.EvaluateRequest(request);
                            break;
                        case "smokedetectors":
                            result = ParserSmokeDetectors.EvaluateRequest(request);
                            break;
                        case "xaircontrol":
                            result = ParserXAirControl.EvaluateRequest(request);
                            break;
                        case "xcubeaccessories":
                            result = ParserXCubeAccessories.EvaluateRequest(request, cysadexVersion);
                            break;
                        case "xcube":
                            result = ParserXCube.EvaluateRequest(request, cysadexVersion);
                            break;
                        case "silencers":
                            result = ParserSilencers.EvaluateRequest(request);
                            break;
                        case "accessories":
                            // Accessories evaluate only for series containing "FSL-ACC"; any other
                            // series leaves result false.
                            if (request.Serie.Contains("FSL-ACC"))
                            {
                                result = FSLGenericAccesories.EvaluatePriceRequest(request);
                            }
                            
                            break;
                        case "xaircontrolaccessories":
                            // The two checks run independently. A series containing both "X-VALVE"
                            // and "FAM-2014" therefore ends with the FAM result, and a series
                            // containing neither leaves result false.
                            if (request.Serie.Contains("X-VALVE"))
                            {
                                result = XValveGenericAccesories.EvaluatePriceRequest(request);
                            }

                            if (request.Serie.Contains("FAM-2014"))
                            {
                                result = FAMAccessories.EvaluatePriceRequest(request);
                            }

                            break;
                        case "xsenssensors":
                            result = XSenseSensors.EvaluatePriceRequest(request);
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions from inside the try are logged and swallowed, so callers get only a
                // boolean from this method and never an exception from a parser.
                if (ParserBase.Log.IsErrorEnabled)
                {
                    ParserBase.Log.Error(ex);
                }
            }

            if (ParserBase.Log.IsDebugEnabled)
            {
                ParserBase.Log.Debug(string.Format("{0} exit with result={1}.", methodHeader, result));
            }

            return result;
        }

        /// <summary>
        /// Generates the article price request.
        /// </summary>
        /// <param name="request">Single Order Request which is parsed.</param>
        /// <returns>Article-code for price.</returns>
        public static string GenerateArticlePriceRequest(IParserInput request)
        {
            string methodHeader = string.Concat(ParserBase.LogTypeName, ".", MethodBase.GetCurrentMethod().Name);
            if (ParserBase.Log.IsDebugEnabled)
            {
                ParserBase.Log.Debug(methodHeader + " enter.");
            }

            // Stays null when no case matches or a series check fails, which triggers the fallback
            // after the switch.
            string result = null;
            try
            {
                // If the request is generic, use the generic parser.
                if (request.IsGeneric)
                {
                    result = ParserGeneric.GenerateArticle(request);
                }
                else
                {
                    // Unlike EvaluatePriceRequest, there is no blank or allow-list check here. A
                    // null ProductType throws and is rethrown below, and an unknown type matches
                    // no case. The grilles, filterext and filterairdiffuserext types have no case
                    // in this switch and fall through to the fallback.
                    switch (request.ProductType.ToLowerInvariant())
                    {
                        case "firedamperseu":
                            result = ParserFireDampersEU.GenerateArticle(request);
                            break;
                        case "labcontrolaccessories":
                            result = ParserLabControlAccessories.GenerateArticle(request);
                            break;
                        case "airdiffuserext":
                            result = ParserAirDiffusersExt.GenerateArticle(request);
                            break;
                        case "jalledor":
                            result = ParserJalleDor.GenerateArticle(request);
                            break;
                        case "multileafdampers":
                            result = ParserMultileafDampers.GenerateArticle(request);
                            break;
                        case "xcube":
                            result = ParserXCube.GenerateArticle(request);
                            break;
                        case "labcontrol":
                            result = ParserLabControl.GenerateArticle(request);
                            break;
                        case "airwatersystems":
                            result = ParserAirWaterSystems.GenerateArticle(request);
                            break;
                        case "nozzles":
                            result = ParserJetNozzles.GenerateArticle(request);
                            break;
                        case "silencers":
                            result = ParserSilencers.GenerateArticle(request);
                            break;
                        case "weatherlouvre":
                            result = ParserWeatherLouvre.GenerateArticle(request);
                            break;
                        case "jetnozzleext":
                            result = ParserJetNozzlesExt.GenerateArticle(request);
                            break;
                        case "airwatersystemsext":
                            result = ParserAirWaterSystemsExt.GenerateArticle(request);
                            break;
                        case "xcubeaccessories":
                            result = ParserXCubeAccessories.GenerateArticle(request);
                            break;
                        case "smokedetectors":
                            result = ParserSmokeDetectors.GenerateArticle(request);
                            break;
                        case "xaircontrol":
                            result = ParserXAirControl.GenerateArticle(request);
                            break;
                        case "displacementflowdiffuser":
                            result = ParserDisplaycementFlowDifusers.GenerateArticle(request);
                            break;
                        case "accessories":
                            if (request.Serie.Contains("FSL-ACC"))
                            {
                                result = FSLGenericAccesories.GenerateArticle(request);
                            }
                            
                            break;
                        case "xaircontrolaccessories":
                            if (request.Serie.Contains("X-VALVE"))
                            {
                                result = XValveGenericAccesories.GenerateArticle(request);
                            }

                            // This check runs after the X-VALVE check, so when a series contains
                            // both markers the FAM article replaces the X-VALVE one.
                            if (request.Serie.Contains("FAM-2014"))
                            {
                                result = FAMAccessories.GenerateArticle(request);
                            }

                            break;
                        case "xsenssensors":
                            result = XSenseSensors.GenerateArticle(request);
                            break;
                    }
                }

                // Any null, empty or whitespace result, including no match at all and generic
                // results, becomes "DE" plus the trimmed series. For example, a Serie of " ABC "
                // yields "DEABC". A null Serie throws at this point.
                if (string.IsNullOrWhiteSpace(result))
                {
                    result = "DE" + request.Serie.Trim();
                }
            }
            catch (Exception ex)
            {
                if (ParserBase.Log.IsErrorEnabled)
                {
                    ParserBase.Log.Error(ex);
                }

                // Unlike EvaluatePriceRequest, failures reach the caller after they are logged.
                throw;
            }

            if (ParserBase.Log.IsDebugEnabled)
            {
                ParserBase.Log.Debug(methodHeader + " exit with result='" + result + "'.");
            }

            return result;
        }

        /// <summary>
        /// This method parses the OrderCode into a feature list suitable for the ERP system
        /// This Method can throw ParserException for Order-Codes of which it is known, that they are rejected.
        /// Additionally it can throw all kinds of exceptions for technical reasons.
        /// </summary>
        /// <param name="request">Single Order Request which is parsed.</param>
        /// <param name="pricelist">Pricelist of actual request.</param>
        /// <returns>Typed or generic order code parsed.</returns>
        public static Dictionary<string, string> CreateFeatureList(IParserInput request, string pricelist)
        {
            string methodHeader = string.Concat(ParserBase.LogTypeName, ".", MethodBase.GetCurrentMethod().Name);
            if (ParserBase.Log.IsDebugEnabled)
            {
                ParserBase.Log.Debug(methodHeader + " enter.");
            }

            // Returned as null when no case matches, so callers must handle a null list as well as
            // an empty one.
            Dictionary<string, string> result = null;
            try
            {
                if (request.IsGeneric)
                {
                    result = ParserGeneric.Parse(request);
                }
                else
                {
                    // No blank or allow-list check comes before this switch. A null ProductType
                    // throws here, and the exception is logged and rethrown below.
                    switch (request.ProductType.ToLower())
                    {
                        case "multileafdampers":
                            result = ParserMultileafDampers.Parse(request);
                            break;
                        case "jalledor":
                            result = ParserJalleDor.Parse(request);
                            break;
                        case "filterext":
                            result = ParserFilterExt.Parse(request);
                            break;
                        case "filterairdiffuserext":
                            result = ParserFilterAirDiffuserExt.Parse(request);
                            break;
                        case "labcontrol":
                            result = ParserLabControl.Parse(request);
                            break;
                        case "labcontrolaccessories":
                            result = ParserLabControlAccessories.Parse(request);
                            break;
                        case "airdiffuserext":
                            result = ParserAirDiffusersExt.Parse(request);
                            break;
                        case "airwatersystems":
                            result = ParserAirWaterSystems.Parse(request);
                            break;
                        case "firedamperseu":
                            result = ParserFireDampersEU.Parse(request);
                            break;
                        case "grilles":
                            result = ParserGrilles.Parse(request);
                            break;
                        case "nozzles":
                            result = ParserJetNozzles.Parse(request);
                            break;
                        case "silencers":
                            result = ParserSilencers.Parse(request);
                            break;
                        case "silencersvfc":
                            result = ParserLabControlSilencers.Parse(request);
                            break;
                        case "xcube":
                            result = ParserXCube.Parse(request);
                            break;
                        case "smokedetectors":
                            result = ParserSmokeDetectors.Parse(request);
                            break;
                        case "weatherlouvre":
                            result = ParserWeatherLouvre.Parse(request);
                            break;
                        case "jetnozzleext":
                            result = ParserJetNozzlesExt.Parse(request);
                            break;
                        case "airwatersystemsext":
                            result = ParserAirWaterSystemsExt.Parse(request);
                            break;
                        case "xcubeaccessories":
                            result = ParserXCubeAccessories.Parse(request);
                            break;
                        case "xaircontrol":
                            result = ParserXAirControl.Parse(request);
                            break;
                        case "displacementflowdiffuser":
                            result = ParserDisplaycementFlowDifusers.Parse(request);
                            break;
                        // The accessory product types produce no features. A matching series gets
                        // an empty dictionary, and any other series leaves result null.
                        case "accessories":
                            if (request.Serie.Contains("FSL-ACC"))
                            {
                                result = new Dictionary<string, string>();
                            }
                            
                            break;
                        case "xaircontrolaccessories":
                            // This branch requires the series to start with "FAM-2014" rather than
                            // merely contain it.
                            if (request.Serie.Contains("X-VALVE") || request.Serie.StartsWith("FAM-2014"))
                            {
                                result = new Dictionary<string, string>();
                            }

                            break;
                        case "xsenssensors":
                            // xsenssensors always gets an empty feature list, whatever its series.
                            result = new Dictionary<string, string>();
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                if (ParserBase.Log.IsErrorEnabled)
                {
                    ParserBase.Log.Error(ex);
                }

                // Rethrown with a bare throw, so the original exception, including any
                // ParserException from a product parser, reaches the caller with its stack trace.
                throw;
            }

            // The whole dictionary is dumped, one pair per line, only when debug logging is on. A
            // null result is reported as empty, and an empty dictionary prints only the header.
            if (ParserBase.Log.IsDebugEnabled)
            {
                string resultString = string.Empty;

                // Make sure that result != null. 
                if (result != null)
                {
                    StringBuilder log = new StringBuilder("Feature list:" + Environment.NewLine);
                    // Show every key-value-pair in a separate line
                    foreach (KeyValuePair<string, string> kvp in result)
                    {

                        // A null value prints as "key=" because concatenation treats null as an
                        // empty string.
                        log.AppendLine(kvp.Key + "=" + kvp.Value);
                    }

                    resultString = log.ToString();
                }
                else 
                    resultString = "Feature list is empty!";     // if result == null

                ParserBase.Log.Debug(methodHeader + " " + resultString);
                ParserBase.Log.Debug(methodHeader + " exit");

            }

            return result;
        }

        #endregion

        #region Protected Methods
        
        #region CheckOptions

        /// <summary>
        /// Inserts or overwrites, so a repeated attribute keeps the last option written.
        /// SetErpAttributeValue differs here: it throws on a duplicate key.
        /// </summary>
        protected static void AddOptionToResult(string attribute, string singleOption, Dictionary<string, string> optionList)
        {
            if (optionList.ContainsKey(attribute))
            {
                optionList[attribute] = singleOption;
            }
            else
            {
                optionList.Add(attribute, singleOption);
            }
        }

        protected static void CheckOptions(Dictionary<string, string> ordercodeParts,
            string part,
            string attribute,
            string[] options,
            Dictionary<string, string> optionList)
        {
            // Passing a null default means an unmatched part leaves optionList unchanged.
            CheckOptions(ordercodeParts, part, attribute, options, null, optionList);
        }

        /// <summary>
        /// With no match, defaultValue is written if it is not null; with a null default the
        /// attribute stays as it was.
        /// </summary>
        protected static void CheckOptions(Dictionary<string, string> ordercodeParts,
            string part,
            string attribute,
            string[] options,
            string defaultValue,
            Dictionary<string, string> optionList)
        {
            string singleOption = null;
            try
            {
                if (ParserBase.CheckOptions(ordercodeParts, part, options, ref singleOption))
                {
                    // Add option to result
                    ParserBase.AddOptionToResult(attribute, singleOption, optionList);
                }
                else
                {
                    // Fallback to default option
                    if (defaultValue != null)
                    {
                        ParserBase.AddOptionToResult(attribute, defaultValue, optionList);
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions from the lookup or the insert, such as a null dictionary, are logged
                // and swallowed here, so the calling parser continues without this attribute.
                string methodHeader = string.Concat(ParserBase.LogTypeName, ".", MethodBase.GetCurrentMethod().Name);
                if (ParserBase.Log.IsErrorEnabled)
                {
                    ParserBase.Log.Error(ex);
                }
            }
        }

        /// <summary>
        /// Tests for a match only and discards the chosen option. Unlike the attribute overloads,
        /// this one lets exceptions reach the caller.
        /// </summary>
        protected static bool CheckOptions(Dictionary<string, string> ordercodeParts, string part, string[] options)
        {
            string singleOption = null;
            return ParserBase.CheckOptions(ordercodeParts, part, options, ref singleOption);
        }

        /// <summary>
        /// Splits the part value on '-', except LIGHTFITTING, which is compared whole, and returns
        /// the first entry of options found among the pieces. Matches are exact and
        /// case-sensitive, and the order of options decides ties. For
        /// example, the value "A-B" with options {"B","A"} yields "B". A part missing from
        /// ordercodeParts yields false.
        /// </summary>
        protected static bool CheckOptions(Dictionary<string, string> ordercodeParts, string part, string[] options, ref string singleOption)
        {
            bool result = false;
            try
            {
                // A null part makes ContainsKey throw; the catch logs that exception and rethrows
                // it.
                if (ordercodeParts.ContainsKey(part))
                {
                    List<string> dashSeparatedOrdercoceParts;
                    // Part names compare case-insensitively, so "lightfitting" also keeps its
                    // whole value. A value in that part that contains dashes can then match only
                    // an option equal to the full value.
                    if (string.Compare(part, "LIGHTFITTING", true) == 0)
                    {
                        dashSeparatedOrdercoceParts = new List<string>(new[] { ordercodeParts[part] });
                    }
                    else
                    {
                        // Empty pieces are dropped, so "A--B-" becomes A and B, and in this branch
                        // an empty option string never matches.
                        dashSeparatedOrdercoceParts = new List<string>(ordercodeParts[part].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries));
                    }

                    // First look for exact match.
                    foreach (string option in options)
                    {
                        if (dashSeparatedOrdercoceParts.Contains(option))
                        {
                            singleOption = option;
                            result = true;
                            break;
                        }
                    }
                }

                // Returns false when the part is missing or when no option appears among the
                // pieces; singleOption is then left unchanged.
                return result;
            }
            catch (Exception ex)
            {
                string methodHeader = string.Concat(ParserBase.LogTypeName, ".", MethodBase.GetCurrentMethod().Name);
                if (ParserBase.Log.IsErrorEnabled)
                {
                    ParserBase.Log.Error(ex);
                }

                // The attribute overload catches this rethrow and logs it a second time, while the
                // bool overload passes it on.
                throw;
            }
        }

        #endregion

        #region MapCYSADEX2ERP

        /// <summary>
        /// With mustContainCysadexKey false, a missing key or a blank value returns null. With it true,
        /// a missing key throws KeyNotFoundException and a blank value throws
        /// InvalidOperationException.
        /// </summary>
        protected static string GetErpAttributeValue(string cysadexKey, Dictionary<string, string> cysadexData, bool mustContainCysadexKey)
        {
            // The argument checks run before any lookup, so they throw whatever
            // mustContainCysadexKey is.
            if (string.IsNullOrWhiteSpace(cysadexKey))
            {
                throw new ArgumentException(string.Format("Mapping failed: cysadexKey {0} must not be null, empty or whitespace.", cysadexKey));
            }

            if (cysadexData == null)
            {
                throw new ArgumentNullException(string.Format("Mapping failed: {0} must not be null.", "cysadexData"));
            }

            string cysadexValue = null;
            if (cysadexData.ContainsKey(cysadexKey))
            {
                // Whitespace-only values count as absent, so the method returns either null or a
                // non-blank string.
                if (!string.IsNullOrWhiteSpace(cysadexData[cysadexKey]))
                {
                    cysadexValue = cysadexData[cysadexKey];
                }
                else if (mustContainCysadexKey)
                {
                    throw new InvalidOperationException(string.Format("Mapping failed: value for cysadexKey {0} must not be null, empty or whitespace.", cysadexKey));
                }
            }
            else if (mustContainCysadexKey)
            {
                throw new KeyNotFoundException(string.Format("Mapping failed: cysadexData does not contain cysadexKey {0}.", cysadexKey));
            }

            return cysadexValue;
        }

        /// <summary>
        /// A blank or missing value falls back to defaultValue, which is not checked here and may
        /// itself be null. Argument errors from the inner call still throw.
        /// </summary>
        protected static string GetErpAttributeValue(string cysadexKey, Dictionary<string, string> cysadexData, string defaultValue)
        {
            // Determine value to map, restort default value if not available
            string cysadexValue = GetErpAttributeValue(cysadexKey, cysadexData, mustContainCysadexKey: false);
            if (string.IsNullOrWhiteSpace(cysadexValue))
            {
                cysadexValue = defaultValue;
            }

            return cysadexValue;
        }

        /// <summary>
        /// Writes a literal value; SetErpAttributeValue rejects a blank value, a blank key or a key
        /// that is already present.
        /// </summary>
        protected static void Map(string erpAttributeValue, string erpAttributeKey, ref Dictionary<string, string> erpAttributeData)
        {
            ParserBase.SetErpAttributeValue(erpAttributeKey, erpAttributeValue, ref erpAttributeData);
        }

        /// <summary>
        /// Copies one character of a source value: for example, "AB12" with charIndex 2 maps "1".
        /// When the mapping is optional, a missing or blank value skips the write. When it is
        /// mandatory, those cases throw in the lookup before the index check.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, int charIndex, string erpAttributeKey, ref Dictionary<string, string> erpAttributeData, bool mandantoryMapping = true)
        {
            string s = GetErpAttributeValue(cysadexKey, cysadexData, mandantoryMapping);
            // In the mandatory case s is already known to be non-blank, because otherwise the
            // lookup would have thrown.
            if (mandantoryMapping || !string.IsNullOrWhiteSpace(s))
            {
                // A charIndex at or past the end throws. For "AB12", charIndex 4 fails and
                // charIndex 3 maps "2".
                if (s.Length <= charIndex)
                {
                    throw new IndexOutOfRangeException(string.Format("Mapping failed: charIndex={0}.", charIndex));
                }
                // If the chosen character is whitespace, the one-letter string counts as blank and
                // SetErpAttributeValue throws.
                ParserBase.SetErpAttributeValue(erpAttributeKey, s[charIndex].ToString(), ref erpAttributeData);
            }
        }

        /// <summary>
        /// Copies the whole value under the same optional and mandatory rules as the character
        /// overload.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, string erpAttributeKey, ref Dictionary<string, string> erpAttributeData, bool mandantoryMapping = true)
        {
            string s = GetErpAttributeValue(cysadexKey, cysadexData, mandantoryMapping);
            if (mandantoryMapping || !string.IsNullOrWhiteSpace(s))
            {
                ParserBase.SetErpAttributeValue(erpAttributeKey, s, ref erpAttributeData);
            }
        }

        /// <summary>
        /// The default must be non-blank, so a value is always written unless SetErpAttributeValue
        /// rejects the key or finds it already present.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, string erpAttributeKey, ref Dictionary<string, string> erpAttributeData, string defaultValue)
        {
            if (string.IsNullOrWhiteSpace(defaultValue))
            {
                throw new ArgumentException("Mapping failed: defaultValue must not be null, empty or whitespace.");
            }

            // Determine value to map, restort default value if not available
            string s = GetErpAttributeValue(cysadexKey, cysadexData, defaultValue);

            ParserBase.SetErpAttributeValue(erpAttributeKey, s, ref erpAttributeData);
        }
                
        /// <summary>
        /// Splits a mandatory dimension string on 'x' or 'X' and writes each piece to the ERP key
        /// at the same position. For example, "600x300" with keys ["W","H"] writes W=600 and H=300.
        /// "600X300X400" with two keys throws, and a trailing 'x' adds no empty piece.
        /// </summary>
        protected static void MapSizes(string cysadexKey, Dictionary<string, string> cysadexData, List<string> erpAttributeKeys, ref Dictionary<string, string> erpAttributeData)
        {
            if (erpAttributeKeys == null)
            {
                throw new ArgumentNullException("Mapping failed: erpAttributeKeys must not be nothing.");
            }

            if (erpAttributeKeys.Count == 0)
            {
                throw new ArgumentException("Mapping failed: erpAttributeKeys must contain at least one item.");
            }

            // Use split to get a list containing all sizes as separate items.
            List<string> cysadexList = new List<string>(GetErpAttributeValue(cysadexKey, cysadexData, true).Split(new[] { 'X', 'x' }, StringSplitOptions.RemoveEmptyEntries));

            // Map sizes if list counts match.
            if (cysadexList.Count == erpAttributeKeys.Count)
            {
                for (int i = 0; i <= erpAttributeKeys.Count - 1; i++)
                {
                    // Keys are written in list order, so a duplicate key in erpAttributeKeys
                    // throws partway through and leaves the earlier sizes already written.
                    ParserBase.SetErpAttributeValue(erpAttributeKeys[i], cysadexList[i], ref erpAttributeData);
                }
            }
            else
            {
                throw new InvalidOperationException("Mapping failed: count of erpAttributeKeys and erpAttributeValues does not match.");
            }
        }

        /// <summary>
        /// The sink for every Map overload. It checks the key, the dictionary and the value, then
        /// calls Dictionary.Add, so mapping the same ERP key twice throws ArgumentException. The
        /// ref parameter is never reassigned.
        /// </summary>
        private static void SetErpAttributeValue(string erpAttributeKey, string erpAttributeValue, ref Dictionary<string, string> erpAttributeData)
        {
            if (string.IsNullOrWhiteSpace(erpAttributeKey))
            {
                throw new ArgumentException("Mapping failed: erpAttributeKey must not be null, empty or whitespace.");
            }

            if (erpAttributeData == null)
            {
                throw new ArgumentNullException("Mapping failed: erpAttributeData must not be null.");
            }

            // Optional mappings skip this call when their value is blank, so reaching here with a
            // blank value always means a failure.
            if (string.IsNullOrWhiteSpace(erpAttributeValue))
            {
                throw new ArgumentException("Mapping failed: erpAttributeValue must not be null, empty or whitespace.");
            }

            erpAttributeData.Add(erpAttributeKey, erpAttributeValue);
        }

        #endregion

        #region Surface

        /// <summary>
        /// Holds the raw surface option, the RAL code as text and the gloss level derived from that
        /// code, all fixed at construction. The private parameterless constructor leaves the
        /// two-argument one as the only way to create an instance from outside this class.
        /// </summary>
        protected class SurfaceOptions
        {
            private SurfaceOptions()
            {
            }

            public SurfaceOptions(string surface, int ralCode)
            {
                _Surface = surface;
                _RalCode = Convert.ToString(ralCode);
                // The gloss level is worked out once here; for example, ralCode 9010 stores
                // "GE50".
                _GlossLevel = ParserBase.GetRalGlossLevel(ralCode);
            }

            private readonly string _Surface;
            public string Surface { get => _Surface; }

            private readonly string _GlossLevel;
            public string GlossLevel { get => _GlossLevel; }
            private readonly string _RalCode;
            public string RalCode { get => Convert.ToString(_RalCode); }
        }

        /// <summary>
        /// Two specific codes map to their own gloss names, and every other code, including 0 or a
        /// negative number, maps to "GE70". For example, 9006 gives "GE30".
        /// </summary>
        protected static string GetRalGlossLevel(int ralCode)
        {
            string result;
            switch (ralCode)
            {
                case 9006:
                    result = Enum.GetName(typeof(GlossLevels), GlossLevels.GE30);
                    break;
                case 9010:
                    result = Enum.GetName(typeof(GlossLevels), GlossLevels.GE50);
                    break;
                default:
                    result = Enum.GetName(typeof(GlossLevels), GlossLevels.GE70);
                    break;
            }

            return result;
        }

        /// <summary>
        /// Reads both entries from request.Parts with defaults, so a missing or blank surface
        /// counts as "0". For example, surface "1" and a RAL entry "ral 9006 " become "9006" after
        /// upper-casing, removing "RAL" and trimming, which gives ralCode 9006 and gloss "GE30".
        /// </summary>
        protected static SurfaceOptions GetSurfaceOptions(IParserInput request, string surfaceOptionKey, string ralCodeKey, int defaultRalCode)
        {
            string rawSurface = GetErpAttributeValue(surfaceOptionKey, request.Parts, "0");
            // The default code is passed as text so that it goes through the same cleanup and
            // parse as a real entry when the RAL key is missing.
            string rawRalCode = GetErpAttributeValue(ralCodeKey, request.Parts, defaultRalCode.ToString()).ToUpper().Replace("RAL", "").Trim();

            // A surface of "0" ignores the RAL entry and uses defaultRalCode. Any other surface
            // parses the entry, and int.Parse throws FormatException when the cleaned text is not
            // numeric.
            int ralCode = (rawSurface == "0") ? defaultRalCode : int.Parse(rawRalCode);

            SurfaceOptions surfaceOptions = new SurfaceOptions(rawSurface, ralCode);

            return surfaceOptions;
        }

        #endregion

        #endregion
    }
}
