/*
 * Routes a parser request to a product-specific parser class, chosen by its lowercased product
 * type, through three public entry points: a price-quotability check, an ERP article lookup with a
 * series-based fallback, and a feature-list build. Generic requests go to ParserGeneric in all
 * three. The price check swallows every error, while the other two log it and rethrow. The
 * protected static helpers serve derived classes: CheckOptions picks options out of dash-separated
 * order-code parts, the Map family copies CYSADEX values into an ERP attribute dictionary with
 * strict blank and duplicate checks, and GetSurfaceOptions turns surface and RAL entries into a
 * gloss level.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using CYSADEX.Services.FeatureList.Parser;
using CYSADEX.Services.FeatureList.Parser.Accesories;
using CYSADEX.Services.FeatureList.Parser.Legacy.OldOrdercode;
using NLog;

namespace CYSADEX.Services.FeatureList
{
    public abstract partial class ParserBase
    {
        /// <summary>
        /// Static logger named after the full type name. Each log call in this class tests the
        /// level flag first, so message strings are only built when that level is on.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserBase).FullName);
        /// <summary>
        /// Prefix for the funcName strings in log lines. It is a fixed literal, not read from the
        /// type.
        /// </summary>
        private static readonly string LogTypeName = "ParserBase";
        /// <summary>
        /// Product types EvaluatePriceRequest accepts, compared against the lowercased request
        /// type; every entry is lowercase, so the test ignores case. Being listed does not mean
        /// being handled: "grilles", "nozzles" and "industry", among others, have no case in the
        /// price switch and so evaluate to false. The other two entry points do not consult this
        /// list.
        /// </summary>
        private static readonly List<string> ProductTypes =
            new List<string>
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
                "xsenssensors",
                "dgaccessories"
            };

        protected const string DEFAULT_MAPPING_KEY = "DEFAULT";

        /// <summary>
        /// Protected constructor. Every method of this class is static, so callers reach them
        /// through the type rather than an instance.
        /// </summary>
        protected ParserBase()
        {
        }

        /// <summary>
        /// Returns true when a price can be quoted for the request. Generic requests skip the
        /// product-type checks. Every exception is logged and turned into false, so callers cannot
        /// tell a failure from a request that has no price. cysadexVersion is passed on only to the
        /// XCube parsers.
        /// </summary>
        public static bool EvaluatePriceRequest(IParserInput request, string userGroup, Version cysadexVersion)
        {
            // Method name from reflection, used only to tag log lines.
            var funcName = LogTypeName + "." + MethodBase.GetCurrentMethod().Name;
            if (Log.IsDebugEnabled) Log.Debug(funcName + " enter.");

            var retVal = false;
            try
            {
                // Generic requests are decided by ParserGeneric alone, so their product type is
                // never checked or read.
                if (request.IsGeneric)
                {
                    retVal = ParserGeneric.EvaluateRequest(request);
                }
                else
                {
                    // A blank type is rejected before ToLower, which would otherwise throw on
                    // null. The warning names the order code.
                    if (string.IsNullOrWhiteSpace(request.ProductType))
                    {
                        if (Log.IsWarnEnabled)
                            Log.Warn(funcName + " Exit and rejected '" + request.Ordercode +
                                     "' for no product type defined.");
                        return false;
                    }

                    // Whitelist test. An unknown type returns false with an info message rather
                    // than a warning.
                    if (!ProductTypes.Contains(request.ProductType.ToLower()))
                    {
                        if (Log.IsInfoEnabled)
                            Log.Info(funcName + " Exit and rejected '" + request.Ordercode +
                                     "' for unknown product type '" + request.ProductType + "'.");
                        return false;
                    }

                    // Each case hands the request to one parser's EvaluateRequest. Only the XCube
                    // parsers get cysadexVersion, and only lab control gets userGroup. A listed
                    // type without a case leaves retVal false.
                    switch (request.ProductType.ToLowerInvariant())
                    {
                        case "displacementflowdiffuser":
                            retVal = ParserDisplaycementFlowDifusers.EvaluateRequest(request);
                            break;

                        case "labcontrolaccessories":
                            retVal = ParserLabControlAccessories.EvaluateRequest(request);
                            break;

                        case "airdiffuserext":
                            retVal = ParserAirDiffusersExt.EvaluateRequest(request);
                            break;

                        case "jalledor":
                            retVal = ParserJalleDor.EvaluateRequest(request);
                            break;

                        case "smokedetectors":
                            retVal = ParserSmokeDetectors.EvaluateRequest(request);
                            break;

                        case "xaircontrol":
                            retVal = ParserXAirControl.EvaluateRequest(request);
                            break;

                        case "xcubeaccessories":
                            retVal = ParserXCubeAccessories.EvaluateRequest(request, cysadexVersion);
                            break;

                        case "xcube":
                            retVal = ParserXCube.EvaluateRequest(request, cysadexVersion);
                            break;

                        case "silencers":
                            retVal = ParserSilencers.EvaluateRequest(request);
                            break;

                        case "labcontrol":
                            retVal = ParserLabControl.EvaluateRequest(request, userGroup);
                            break;

                        // Accessories are priced only for series containing "FSL-ACC"; any other
                        // series stays false. A null Serie throws here, and the catch below turns
                        // that into false.
                        case "accessories":
                            if (request.Serie.Contains("FSL-ACC"))
                                retVal = FSLGenericAccesories.EvaluatePriceRequest(request);
                            break;

                        // Same gate for the DG accessories, keyed on "TR2-ACC".
                        case "dgaccessories":
                            if (request.Serie.Contains("TR2-ACC"))
                                retVal = TR2GenericAccessories.EvaluatePriceRequest(request);
                            break;

                        // Both tests run independently. A series containing both "X-VALVE" and
                        // "FAM-2014" ends with the FAM result, because that assignment runs last.
                        case "xaircontrolaccessories":
                            if (request.Serie.Contains("X-VALVE"))
                                retVal = XValveGenericAccesories.EvaluatePriceRequest(request);
                            if (request.Serie.Contains("FAM-2014"))
                                retVal = FAMAccessories.EvaluatePriceRequest(request);
                            break;

                        // No series gate here: every XSens request goes to XSenseSensors.
                        case "xsenssensors":
                            retVal = XSenseSensors.EvaluatePriceRequest(request);
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled) Log.Error(ex);
            }
            // The early rejections above return before this line, so only generic or switched
            // requests log an exit result.
            if (Log.IsDebugEnabled) Log.Debug(string.Format("{0} exit with result={1}.", funcName, retVal));

            return retVal;
        }

        /// <summary>
        /// Returns the ERP article for the request. No whitelist or blank check runs first, so a
        /// null ProductType on a non-generic request fails at ToLowerInvariant and is rethrown. The
        /// case set differs from the price check: fire dampers, multileaf dampers, nozzles and
        /// several others get an article here although the price check returns false for them.
        /// </summary>
        public static string GenerateArticlePriceRequest(IParserInput request)
        {
            var funcName = LogTypeName + "." + MethodBase.GetCurrentMethod().Name;
            if (Log.IsDebugEnabled) Log.Debug(funcName + " enter.");

            string erpArticle = null;
            try
            {
                // Generic requests skip the switch but still get the DE fallback below if
                // ParserGeneric returns blank.
                if (request.IsGeneric)
                {
                    erpArticle = ParserGeneric.GenerateArticle(request);
                }
                else
                {
                    switch (request.ProductType.ToLowerInvariant())
                    {
                        case "firedamperseu":
                            erpArticle = ParserFireDampersEU.GenerateArticle(request);
                            break;

                        case "labcontrolaccessories":
                            erpArticle = ParserLabControlAccessories.GenerateArticle(request);
                            break;

                        case "airdiffuserext":
                            erpArticle = ParserAirDiffusersExt.GenerateArticle(request);
                            break;

                        case "jalledor":
                            erpArticle = ParserJalleDor.GenerateArticle(request);
                            break;

                        case "multileafdampers":
                            erpArticle = ParserMultileafDampers.GenerateArticle(request);
                            break;

                        case "xcube":
                            erpArticle = ParserXCube.GenerateArticle(request);
                            break;

                        case "labcontrol":
                            erpArticle = ParserLabControl.GenerateArticle(request);
                            break;

                        case "airwatersystems":
                            erpArticle = ParserAirWaterSystems.GenerateArticle(request);
                            break;

                        case "nozzles":
                            erpArticle = ParserJetNozzles.GenerateArticle(request);
                            break;

                        case "silencers":
                            erpArticle = ParserSilencers.GenerateArticle(request);
                            break;

                        case "weatherlouvre":
                            erpArticle = ParserWeatherLouvre.GenerateArticle(request);
                            break;

                        case "jetnozzleext":
                            erpArticle = ParserJetNozzlesExt.GenerateArticle(request);
                            break;

                        case "airwatersystemsext":
                            erpArticle = ParserAirWaterSystemsExt.GenerateArticle(request);
                            break;

                        case "xcubeaccessories":
                            erpArticle = ParserXCubeAccessories.GenerateArticle(request);
                            break;

                        case "smokedetectors":
                            erpArticle = ParserSmokeDetectors.GenerateArticle(request);
                            break;

                        case "xaircontrol":
                            erpArticle = ParserXAirControl.GenerateArticle(request);
                            break;

                        case "displacementflowdiffuser":
                            erpArticle = ParserDisplaycementFlowDifusers.GenerateArticle(request);
                            break;

                        case "accessories":
                            // These series gates match the price check, so an accessory series
                            // outside them gets the DE fallback rather than a parser result.
                            if (request.Serie.Contains("FSL-ACC"))
                                erpArticle = FSLGenericAccesories.GenerateArticle(request);
                            break;

                        case "dgaccessories":
                            if (request.Serie.Contains("TR2-ACC"))
                                erpArticle = TR2GenericAccessories.GenerateArticle(request);
                            break;

                        case "xaircontrolaccessories":
                            // As in the price check, FAM-2014 wins when a series contains both
                            // markers.
                            if (request.Serie.Contains("X-VALVE"))
                                erpArticle = XValveGenericAccesories.GenerateArticle(request);
                            if (request.Serie.Contains("FAM-2014"))
                                erpArticle = FAMAccessories.GenerateArticle(request);
                            break;

                        case "xsenssensors":
                            erpArticle = XSenseSensors.GenerateArticle(request);
                            break;
                    }
                }

                // Fallback when no case matched or the parser returned blank: a Serie of " ABC "
                // gives "DEABC". A null Serie throws here and is rethrown by the catch.
                if (string.IsNullOrWhiteSpace(erpArticle))
                    erpArticle = "DE" + request.Serie.Trim();
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled) Log.Error(ex);
                // Unlike EvaluatePriceRequest, failures reach the caller, and the bare throw keeps
                // the original stack trace.
                throw;
            }

            if (ParserBase.Log.IsDebugEnabled)
                ParserBase.Log.Debug(funcName + " exit with result='" + erpArticle + "'.");

            return erpArticle;
        }

        /// <summary>
        /// Builds the attribute dictionary for the request. The result is null when a non-generic
        /// type has no case or an accessory series fails its gate. Accessory and XSens requests
        /// that pass get an empty dictionary, since no features are parsed for them. Exceptions are
        /// logged and rethrown.
        /// </summary>
        public static Dictionary<string, string> CreateFeatureList(IParserInput request, string pricelist)
        {
            var funcName = LogTypeName + "." + MethodBase.GetCurrentMethod().Name;
            if (Log.IsDebugEnabled) Log.Debug(funcName + " enter.");

            Dictionary<string, string> resultList = null;

            try
            {
                // Generic requests are parsed by ParserGeneric whatever their product type.
                if (request.IsGeneric)
                {
                    resultList = ParserGeneric.Parse(request);
                }
                else
                {
                    // A null ProductType throws here, since no blank check comes before the
                    // switch.
                    switch (request.ProductType.ToLower())
                    {
                        case "multileafdampers":
                            resultList = ParserMultileafDampers.Parse(request);
                            break;

                        case "jalledor":
                            resultList = ParserJalleDor.Parse(request);
                            break;

                        case "filterext":
                            resultList = ParserFilterExt.Parse(request);
                            break;

                        case "filterairdiffuserext":
                            resultList = ParserFilterAirDiffuserExt.Parse(request);
                            break;

                        case "labcontrol":
                            resultList = ParserLabControl.Parse(request);
                            break;

                        case "labcontrolaccessories":
                            resultList = ParserLabControlAccessories.Parse(request);
                            break;

                        case "airdiffuserext":
                            resultList = ParserAirDiffusersExt.Parse(request);
                            break;

                        case "airwatersystems":
                            resultList = ParserAirWaterSystems.Parse(request);
                            break;

                        case "firedamperseu":
                            resultList = ParserFireDampersEU.Parse(request);
                            break;

                        case "grilles":
                            resultList = ParserGrilles.Parse(request);
                            break;

                        case "nozzles":
                            resultList = ParserJetNozzles.Parse(request);
                            break;

                        case "silencers":
                            resultList = ParserSilencers.Parse(request);
                            break;

                        case "silencersvfc":
                            resultList = ParserLabControlSilencers.Parse(request);
                            break;

                        case "xcube":
                            resultList = ParserXCube.Parse(request);
                            break;

                        case "smokedetectors":
                            resultList = ParserSmokeDetectors.Parse(request);
                            break;

                        case "weatherlouvre":
                            resultList = ParserWeatherLouvre.Parse(request);
                            break;

                        case "jetnozzleext":
                            resultList = ParserJetNozzlesExt.Parse(request);
                            break;

                        case "airwatersystemsext":
                            resultList = ParserAirWaterSystemsExt.Parse(request);
                            break;

                        case "xcubeaccessories":
                            resultList = ParserXCubeAccessories.Parse(request);
                            break;

                        case "xaircontrol":
                            resultList = ParserXAirControl.Parse(request);
                            break;

                        case "displacementflowdiffuser":
                            resultList = ParserDisplaycementFlowDifusers.Parse(request);
                            break;

                        case "accessories":
                            if (request.Serie.Contains("FSL-ACC"))
                                resultList = new Dictionary<string, string>();
                            break;

                        case "dgaccessories":
                            if (request.Serie.Contains("TR2-ACC"))
                                resultList = new Dictionary<string, string>();
                            break;

                        case "xaircontrolaccessories":
                            // Here the FAM series must start with "FAM-2014", while "X-VALVE" may
                            // appear anywhere in the series.
                            if (request.Serie.Contains("X-VALVE") || request.Serie.StartsWith("FAM-2014"))
                                resultList = new Dictionary<string, string>();
                            break;

                        case "xsenssensors":
                            resultList = new Dictionary<string, string>();
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled) Log.Error(ex);
                throw;
            }

            // The dump is assembled only when debug logging is on, one "key=value" line per entry.
            // A null result is logged as "Feature list is empty!", while an empty dictionary logs
            // just the header.
            if (Log.IsDebugEnabled)
            {
                var fl = string.Empty;
                if (resultList != null)
                {
                    var sb = new StringBuilder("Feature list:" + Environment.NewLine);

                    foreach (var kvp in resultList)
                        sb.AppendLine(kvp.Key + "=" + kvp.Value);

                    fl = sb.ToString();
                }
                else
                {
                    fl = "Feature list is empty!";
                }

                Log.Debug(funcName + " " + fl);
                Log.Debug(funcName + " exit");
            }


            return resultList;
        }

        #region FeatureListHelper functions
#pragma warning disable 1591 // Disable missing XML comment warning for members

        /// <summary>
        /// Upsert: a repeated attribute overwrites the earlier value, so the last write wins.
        /// SetErpAttributeValue below throws on a repeated key instead.
        /// </summary>
        protected static void AddOptionToResult(string attribute, string singleOption,
            Dictionary<string, string> optionList)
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

        /// <summary>
        /// Overload with no default, so a missing option leaves optionList untouched.
        /// </summary>
        protected static void CheckOptions(Dictionary<string, string> ordercodeParts, string part, string attribute,
            string[] options, Dictionary<string, string> optionList)
        {
            CheckOptions(ordercodeParts, part, attribute, options, null, optionList);
        }

        /// <summary>
        /// Writes the first matching option under attribute; if none matches, it writes
        /// defaultValue when one is given, and otherwise nothing. Any exception, including the one
        /// the inner overload rethrows for a null ordercodeParts, is logged and swallowed here, so
        /// a failed check looks like a missing option.
        /// </summary>
        protected static void CheckOptions(Dictionary<string, string> ordercodeParts, string part, string attribute,
            string[] options, string defaultValue, Dictionary<string, string> optionList)
        {
            try
            {
                string singleOption = null;
                if (CheckOptions(ordercodeParts, part, options, ref singleOption))
                {
                    AddOptionToResult(attribute, singleOption, optionList);
                }
                else if (defaultValue != null)
                {
                    AddOptionToResult(attribute, defaultValue, optionList);
                }
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled) Log.Error(ex);
            }
        }

        /// <summary>
        /// Presence test only: true when any of the options appears in the part; which one matched
        /// is discarded.
        /// </summary>
        protected static bool CheckOptions(Dictionary<string, string> ordercodeParts, string part, string[] options)
        {
            string singleOption = null;
            return CheckOptions(ordercodeParts, part, options, ref singleOption);
        }

        /// <summary>
        /// Core lookup. A missing part returns false and leaves singleOption as the caller passed
        /// it.
        /// </summary>
        protected static bool CheckOptions(Dictionary<string, string> ordercodeParts, string part, string[] options,
            ref string singleOption)
        {
            var retVal = false;

            try
            {
                if (ordercodeParts.ContainsKey(part))
                {
                    List<string> optParts;
                    // LIGHTFITTING, compared case-insensitively, is taken as one whole token;
                    // every other part is split on '-' with empty pieces dropped. So a
                    // LIGHTFITTING value "A-B" only matches the option "A-B", while another part
                    // holding "A-B" matches "A" or "B".
                    if (string.Compare(part, "LIGHTFITTING", true) == 0)
                        optParts = new List<string>(new[] { ordercodeParts[part] });
                    else
                        optParts = new List<string>(ordercodeParts[part].Split(new[] { '-' },
                            StringSplitOptions.RemoveEmptyEntries));

                    // Options are tried in array order and the first one present among the tokens
                    // wins, so priority follows the options array, not the order code. Example:
                    // part "A-B-C" with options {"C", "A"} yields "C". Matching is exact and
                    // case-sensitive.
                    foreach (var t in options)
                    {
                        if (!optParts.Contains(t))
                            continue;
                        singleOption = t;
                        retVal = true;
                        break;
                    }
                }

                return retVal;
            }
            catch (Exception ex)
            {
                if (Log.IsErrorEnabled) Log.Error(ex);
                // Logged and rethrown. On the path through the six-argument overload, that
                // overload catches the error again, so it is logged twice.
                throw;
            }
        }

#pragma warning restore 1591
        #endregion

        #region new MappingHelper functions (2015-12-01)
#pragma warning disable 1591 // Disable missing XML comment warning for members

        /// <summary>
        /// Gloss level names. Only their names are used, as strings, through Enum.GetName.
        /// </summary>
        private enum GlossLevels
        {
            GE70,
            GE50,
            GE30,
            GE20
        }

        /// <summary>
        /// Holds a surface option, a RAL code and the gloss level derived from the numeric code at
        /// construction.
        /// </summary>
        protected class SurfaceOptions
        {
            private readonly string _Surface;
            private readonly string _GlossLevel;
            /// <summary>
            /// Not readonly, because SetRalCodeWhenParsingWasUnSuccessfull replaces it after
            /// construction.
            /// </summary>
            private string _RalCode;

            /// <summary>
            /// Private, so every instance comes through the public constructor with a gloss level
            /// set.
            /// </summary>
            private SurfaceOptions()
            {
            }

            public SurfaceOptions(string surface, int ralCode)
            {
                _Surface = surface;
                _RalCode = Convert.ToString(ralCode);
                // The gloss level is fixed here from the integer code, and a later replacement of
                // the RAL string does not change it. Example: 9006 gives "GE30".
                _GlossLevel = GetRalGlossLevel(ralCode);
            }

            /// <summary>
            /// Replaces only the RAL string, so an unparsable code keeps the "GE70" gloss level
            /// that -99 produced.
            /// </summary>
            public void SetRalCodeWhenParsingWasUnSuccessfull(string oldRalCode)
            {
                _RalCode = oldRalCode;
            }

            public string Surface
            {
                get { return _Surface; }
            }

            public string GlossLevel
            {
                get { return _GlossLevel; }
            }

            public string GlossLevelWithoutGE
            {
                // Drops the "GE" prefix: "GE50" gives "50".
                get { return _GlossLevel.Substring(2); }
            }

            public string RalCode
            {
                // The field is already a string, so this returns it as stored, and a null
                // replacement stays null.
                get { return Convert.ToString(_RalCode); }
            }
        }

        /// <summary>
        /// With mustContainCysadexKey true, a missing key or a blank value throws. With it false, both
        /// cases return null. A blank cysadexKey or a null cysadexData always throws.
        /// </summary>
        protected static string GetErpAttributeValue(string cysadexKey, Dictionary<string, string> cysadexData,
            bool mustContainCysadexKey)
        {
            // The argument checks run before any lookup, so they throw whatever
            // mustContainCysadexKey says.
            if (string.IsNullOrWhiteSpace(cysadexKey))
                throw new ArgumentException(string.Format("Mapping failed: cysadexKey {0} must not be null, empty or whitespace.", cysadexKey));

            if (cysadexData == null)
                throw new ArgumentNullException(string.Format("Mapping failed: {0} must not be null.", "cysadexData"));

            string erpAttributeValue;
            // TryGetValue leaves erpAttributeValue null when the key is missing, so a
            // non-mandatory miss flows into the blank branch below and returns null.
            var saved = cysadexData.TryGetValue(cysadexKey, out erpAttributeValue);
            if (!saved && mustContainCysadexKey)
                throw new KeyNotFoundException("Mapping failed: cysadexData does not contain cysadexKey " + cysadexKey + ".");

            if (string.IsNullOrWhiteSpace(erpAttributeValue))
            {
                if (mustContainCysadexKey)
                    throw new InvalidOperationException("Mapping failed: value for cysadexKey " + cysadexKey +
                                                        " must not be null, empty or whitespace.");
                // A whitespace-only value such as "  " comes back as null, never as the raw
                // string.
                erpAttributeValue = null;
            }

            return erpAttributeValue;
        }

        /// <summary>
        /// Never throws for a missing or blank entry. It falls back to defaultValue, which may
        /// itself be null. Argument errors from the inner call still throw.
        /// </summary>
        protected static string GetErpAttributeValue(string cysadexKey, Dictionary<string, string> cysadexData,
            string defaultValue)
        {
            var erpAttributeValue = GetErpAttributeValue(cysadexKey, cysadexData, false);
            if (string.IsNullOrWhiteSpace(erpAttributeValue))
                erpAttributeValue = defaultValue;

            return erpAttributeValue;
        }

        /// <summary>
        /// Writes a value already in hand. A blank value or a repeated key throws in
        /// SetErpAttributeValue.
        /// </summary>
        protected static void Map(string erpAttributeValue, string erpAttributeKey,
            ref Dictionary<string, string> erpAttributeData)
        {
            SetErpAttributeValue(erpAttributeKey, erpAttributeValue, ref erpAttributeData);
        }

        /// <summary>
        /// Maps one character of the CYSADEX value. Example: "A3B" with charIndex 1 writes "3". A
        /// non-mandatory mapping writes nothing when the value is missing or blank. An index at or
        /// past the value's length throws.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, int charIndex,
            string erpAttributeKey, ref Dictionary<string, string> erpAttributeData, bool mandantoryMapping = true)
        {
            // In the mandatory case the lookup has already thrown on a missing or blank value, so
            // cysadexValue is non-null past this point.
            var cysadexValue = GetErpAttributeValue(cysadexKey, cysadexData, mandantoryMapping);
            if (mandantoryMapping || !string.IsNullOrWhiteSpace(cysadexValue))
            {
                // A negative charIndex passes this test but still throws IndexOutOfRangeException
                // from the indexer below.
                if (cysadexValue.Length <= charIndex)
                    throw new IndexOutOfRangeException(string.Format("Mapping failed: charIndex={0}.", charIndex));

                SetErpAttributeValue(erpAttributeKey, cysadexValue[charIndex].ToString(), ref erpAttributeData);
            }
        }

        /// <summary>
        /// Copies the whole value. A non-mandatory mapping with a missing or blank source writes
        /// nothing and leaves the ERP key absent.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, string erpAttributeKey,
            ref Dictionary<string, string> erpAttributeData, bool mandantoryMapping)
        {
            var cysadexAttributeValue = GetErpAttributeValue(cysadexKey, cysadexData, mandantoryMapping);
            if (mandantoryMapping || !string.IsNullOrWhiteSpace(cysadexAttributeValue))
            {
                SetErpAttributeValue(erpAttributeKey, cysadexAttributeValue, ref erpAttributeData);
            }
        }

        /// <summary>
        /// Requires a non-blank default so that the write below always has a value; a missing or
        /// blank source then maps to the default.
        /// </summary>
        protected static void Map(string cysadexKey, Dictionary<string, string> cysadexData, string erpAttributeKey,
            ref Dictionary<string, string> erpAttributeData, string defaultValue)
        {
            if (string.IsNullOrWhiteSpace(defaultValue))
                throw new ArgumentException("Mapping failed: defaultValue must not be null, empty or whitespace.");

            var cysadexAttributeValue = GetErpAttributeValue(cysadexKey, cysadexData, defaultValue);
            SetErpAttributeValue(erpAttributeKey, cysadexAttributeValue, ref erpAttributeData);
        }

        /// <summary>
        /// Splits a size string on 'X' or 'x' into one ERP key per dimension. Example: "600x300"
        /// with keys {W, H} writes W=600 and H=300. The source value is mandatory. Empty pieces are
        /// dropped, so "600xx300" still gives two values. Pieces are not trimmed, so "600 x 300"
        /// writes "600 " and " 300".
        /// </summary>
        protected static void MapSizes(string cysadexKey, Dictionary<string, string> cysadexData,
            List<string> erpAttributeKeys,
            ref Dictionary<string, string> erpAttributeData)
        {
            if (erpAttributeKeys == null)
                throw new ArgumentNullException("Mapping failed: erpAttributeKeys must not be nothing.");

            if (erpAttributeKeys.Count == 0)
                throw new ArgumentException("Mapping failed: erpAttributeKeys must contain at least one item.");

            var cysadexValues = new List<string>(GetErpAttributeValue(cysadexKey, cysadexData, true).Split(new[] { 'X', 'x' },
                StringSplitOptions.RemoveEmptyEntries));

            // A count mismatch throws before anything is written by this call.
            if (cysadexValues.Count == erpAttributeKeys.Count)
            {
                for (var i = 0; i <= erpAttributeKeys.Count - 1; i++)
                {
                    SetErpAttributeValue(erpAttributeKeys[i], cysadexValues[i], ref erpAttributeData);
                }
            }
            else
                throw new InvalidOperationException(
                    "Mapping failed: count of erpAttributeKeys and erpAttributeValues does not match.");
        }

        /// <summary>
        /// Single write point for every Map overload and MapSizes. Dictionary.Add throws on a
        /// repeated key, so each ERP key can be mapped only once per dictionary. The ref parameter
        /// is never reassigned.
        /// </summary>
        private static void SetErpAttributeValue(string erpAttributeKey, string erpAttributeValue,
            ref Dictionary<string, string> erpAttributeData)
        {
            if (string.IsNullOrWhiteSpace(erpAttributeKey))
                throw new ArgumentException("Mapping failed: erpAttributeKey must not be null, empty or whitespace.");

            if (erpAttributeData == null)
                throw new ArgumentNullException("Mapping failed: erpAttributeData must not be null.");

            // Blank values are rejected here too, which is why the optional Map overloads skip the
            // call rather than pass null.
            if (string.IsNullOrWhiteSpace(erpAttributeValue))
                throw new ArgumentException("Mapping failed: erpAttributeValue must not be null, empty or whitespace.");

            erpAttributeData.Add(erpAttributeKey, erpAttributeValue);
        }

        /// <summary>
        /// Maps a RAL number to a gloss level name: 9006 gives "GE30", 9010 gives "GE50", and every
        /// other number, including the -99 parse-failure marker, gives "GE70". GE20 is never
        /// returned here.
        /// </summary>
        protected static string GetRalGlossLevel(int ralCode)
        {
            string glossLevel;
            switch (ralCode)
            {
                case 9006:
                    glossLevel = Enum.GetName(typeof(GlossLevels), GlossLevels.GE30);
                    break;
                case 9010:
                    glossLevel = Enum.GetName(typeof(GlossLevels), GlossLevels.GE50);
                    break;
                default:
                    glossLevel = Enum.GetName(typeof(GlossLevels), GlossLevels.GE70);
                    break;
            }

            return glossLevel;
        }

        /// <summary>
        /// Reads the surface and RAL entries from request.Parts. A missing or blank surface becomes
        /// "0", and a missing or blank RAL becomes defaultRalCode. A null Parts dictionary throws
        /// from the lookup.
        /// </summary>
        protected static SurfaceOptions GetSurfaceOptions(IParserInput request, string surfaceOptionKey,
            string ralCodeKey,
            int defaultRalCode = 9010)
        {
            try
            {
                var surface = GetErpAttributeValue(surfaceOptionKey, request.Parts, "0");
                // The RAL default is passed as text, so it goes through the same cleanup and parse
                // as a value from the order code.
                var ralFromOC = GetErpAttributeValue(ralCodeKey, request.Parts, defaultRalCode.ToString());

                // Strips any "RAL" prefix regardless of case and trims: "ral 9006" becomes "9006".
                var ralCode = ralFromOC.ToUpper().Replace("RAL", "").Trim();

                // -99 marks a code that did not parse as an integer.
                var parsedRalCode = -99;

                int result;
                if (Int32.TryParse(ralCode, out result))
                {
                    parsedRalCode = result;
                }

                // Surface "0" ignores the order's RAL code altogether: with the default 9010 the
                // result is RAL "9010" with gloss "GE50". Any other surface uses the parsed
                // number.
                var ralCodeInternal = surface == "0" ? defaultRalCode : parsedRalCode;
                var allOtherRalsCodes = new SurfaceOptions(surface, ralCodeInternal);

                // On a failed parse the cleaned text replaces "-99" as the RAL code, so "ral 12a"
                // yields "12A" with gloss "GE70".
                if (allOtherRalsCodes.RalCode.Equals("-99"))
                {
                    allOtherRalsCodes.SetRalCodeWhenParsingWasUnSuccessfull(ralCode);
                }

                return allOtherRalsCodes;
            }
            catch
            {
                // The catch only rethrows, so every failure reaches the caller unchanged.
                throw;
            }
        }

#pragma warning restore 1591
        #endregion
    }
}
