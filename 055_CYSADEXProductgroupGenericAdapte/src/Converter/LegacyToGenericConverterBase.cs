/*
 * Converts legacy product positions into generic-adapter positions. ConvertProjectItem first
 * resolves the item's original serie through GetOrigSerie, which asks each converter helper in
 * turn. Marker values keep the item as it is, or drop it and record a conversion event; any other
 * serie goes on to the base conversion. UpdateTargetOrdercode works in two modes that share
 * _origOrderCode. The first call lets the base build the target and remembers it. Later calls copy
 * every conversion-relevant option from that remembered order code into the new target, holding
 * back values that cannot be set yet and retrying them once. GetVersionNumberToUpgrade,
 * GetSeriesVersions and TryGetSerieByAlias build a map of series to valid order-code versions,
 * filtered by plug-in, market area, test flag and serie ID. From that map they set CurrentSerie,
 * which CreateGenericProductData later uses to fetch the order code.
 */
#region [Using directives]

using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Productgroup.GenericAdapter.Data;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using NLog;
using CYSADEX.Core;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CommonServiceLocator;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.Service;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Converter.ProjectConverter;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using Tools.Interchange;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Business.Product;
using CYSADEX.Productgroup.AirDiffuserExt.Data;
using CYSADEX.Productgroup.FilterExt.Data;
using CYSADEX.Productgroup.LabControl.Data;
using CYSADEX.Productgroup.NozzleTube.Data;
using System.Xml.Serialization;

using CYSADEX.Productgroup.Jalousie.Data;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Productgroup.Silencers.Data;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;
using TechnicalProperty = CYSADEX.Business.Product.Objects.TechnicalProperty;

#endregion

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Besides the inherited state, it keeps the helper list built in the constructor and dc, which
    /// GetOrigSerie sets. _origOrderCode, read and written by UpdateTargetOrdercode, is the state
    /// that links one conversion step to the next.
    /// </summary>
    public abstract class LegacyToGenericConverterBase : ConverterBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(LegacyToGenericConverterBase).FullName);
        /// <summary>
        /// Used as the class-name prefix in debug messages, next to the method name read by
        /// reflection.
        /// </summary>
        private static readonly string LogTypeName = "LegacyToGenericConverterBase";

        public LegacyToGenericConverterBase()
        {
            // The helper list starts as an empty list, not null.
            _ConverterHelpers = new List<IConverterHelper>();
        }

        /// <summary>
        /// GetOrigSerie assigns the first helper whose TryGetOrigSerieBySerie returned true. When
        /// no helper matches, it keeps whatever value it had before.
        /// </summary>
        protected IConverterHelper dc;

        /// <summary>
        /// Resolved from the service locator on every access; the instance is not cached here.
        /// </summary>
        protected IProductFactory ProductFactory
        {
            get { return ServiceLocator.Current.GetInstance<IProductFactory>(); }
        }

        /// <summary>
        /// SetTarget reads this whenever the source unit is not None.
        /// </summary>
        protected clsUnits dd;

        /// <summary>
        /// The item must be an IProductItem, and also an IIdentifiable when a removal event is
        /// recorded; otherwise the casts throw InvalidCastException.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument,
            List<CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            IProductItem productItem = (IProductItem) item;

            // Throws "get original serie failed" when neither a helper nor OrigSerie gives a
            // serie, so such items stop the conversion here.
            var origSerie = GetOrigSerie(productItem.OrderCode);
            // The item is left unchanged and no event is recorded.
            if (origSerie == "TAKE_ORIGINAL")
                return;

            // For each removal marker the item gets no base conversion. Instead a MismatchOver
            // event carries the translated reason in convertedOrdercode, with message "error". The
            // three removal branches differ only in that text.
            if (origSerie == "REMOVE_POSITION")
            {
                ITranslatingService ts = ServiceLocator.Current.GetInstance<ITranslatingService>();
                souvenirBag.Add(new CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEventType.MismatchOver,
                    id = ((IIdentifiable)item).Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = productItem.OrderCode,
                    convertedOrdercode = ts.Translate("No longer valid order code, position will be removed"),
                    message = "error"
                });
                return;
            }

            if (origSerie == "DISCONTINUED")
            {
                ITranslatingService ts = ServiceLocator.Current.GetInstance<ITranslatingService>();
                souvenirBag.Add(new CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEventType.MismatchOver,
                    id = ((IIdentifiable)item).Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = productItem.OrderCode,
                    convertedOrdercode = ts.Translate("Product is already discontinued, position will be removed"),
                    message = "error"
                });
                return;
            }

            if (origSerie == "NO_MORE_AVAILABLE_IN_MARKET_AREA")
            {
                ITranslatingService ts = ServiceLocator.Current.GetInstance<ITranslatingService>();
                souvenirBag.Add(new CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = CYSADEX.Core.Services.AbstractProjectItemConverter.ConversionEventType.MismatchOver,
                    id = ((IIdentifiable)item).Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = productItem.OrderCode,
                    convertedOrdercode = ts.Translate("Product no more available in the market area, position will be removed"),
                    message = "error"
                });
                return;
            }

            // Only real serie names, not the marker values, reach the base conversion.
            base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
        }

        /// <summary>
        /// Returns whether the caller's cycle should go on. The result is false after any caught
        /// exception, and also for listed old series that still have options left unset.
        /// </summary>
        protected override bool UpdateTargetOrdercode(string sourceOrdercode,
            XDocument sourceXmlDocument,
            OrderCode targetOrdercode,
            out string infoText)
        {
            var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START,  _origOrderCode is {2}", LogTypeName, methodName, _origOrderCode?.CurrentPresentation);

            // Stays false when the try block below fails before its last line.
            bool continueCycle = false;
            var signature = "";
            infoText = string.Empty;
            string targetpart = "";
            string targetoption = "";
            // A null _origOrderCode means this is the first step; that path at the else branch
            // stores the result, so later steps take this branch.
            if (_origOrderCode != null)
            {
                SyntaxParser syntaxParser = new SyntaxParser();

                // Maps a target option to the signature that could not be set in the first pass.
                // Range values are stored with a "DYNAMIC" prefix so the second pass treats them
                // as numbers. Only the first value pencilled for an option is kept.
                Dictionary<IOrderCodeOption, string> penciledOptions = new Dictionary<IOrderCodeOption, string>();
                // Collected apart and removed after the loop, because changing a Dictionary while
                // it is being enumerated throws InvalidOperationException.
                List<IOrderCodeOption> penciledOptionsToRemove = new List<IOrderCodeOption>();
                // Declared outside the try block so the catch block can still read its description
                // for infoText.
                ISignature currentSignature = null;
                try
                {
                    // Only parts and options flagged GenConvRelevant are transferred; everything
                    // else in the target keeps what the base or the rules gave it.
                    foreach (var partConvRelevant in _origOrderCode.GetParts().Where(x => x.GenConvRelevant))
                    {
                        string origPartKey = partConvRelevant.Key;
                        foreach (var optionConvRelevant in _origOrderCode.GetPart(origPartKey).GetOptions().Where(x => x.GenConvRelevant))
                        {
                            string origOptionKey = optionConvRelevant.Key;
                            // The target defaults to the same part and option keys. It changes
                            // only when a usable target reference is parsed below.
                            targetpart = origPartKey;
                            targetoption = origOptionKey;

                            currentSignature = _origOrderCode.GetPart(targetpart).GetOption(targetoption).CurrentSignature;
                            var targetreference = _origOrderCode.GetPart(origPartKey).GetOption(origOptionKey).CurrentSignature.GenConvTargetReference;
                            // A free value becomes "DYNAMIC" plus its presentation, for example
                            // "DYNAMIC450". Its target reference is then taken from the option's
                            // first signature instead.
                            if (optionConvRelevant.CurrentSignature.SignaturKey == "DYNAMIC")
                            {
                                signature = "DYNAMIC" + currentSignature.Presentation;
                                targetreference = _origOrderCode.GetPart(origPartKey).GetOption(origOptionKey).GetSignatures().FirstOrDefault().GenConvTargetReference;
                            }
                            else if(new string[] { "<2.11.1EK2-EUGen", "<2.6.3EK-JZGen", "<2.17.0TFCGen"}.Contains(_origOrderCode.Serie))
                            {
                                signature = syntaxParser.EvaluatePresentation(_origOrderCode.GetPart(origPartKey).GetOption(origOptionKey).CurrentSignature.GenConvPresentation
                                    , (OrderCode) _origOrderCode);
                            }
                            else
                            {
                                signature = syntaxParser.EvaluatePresentation(_origOrderCode.GetPart(origPartKey).GetOption(origOptionKey).CurrentSignature.GenConvPresentation, targetOrdercode);
                            }
                            // A null result skips this option completely; nothing is set or
                            // pencilled.
                            if (signature != null)
                            {
                                // This placeholder means the source value is carried over as a
                                // free value, e.g. "DYNAMIC" plus the current presentation.
                                if(signature != null && signature.Equals("DummySigGenConvPresentation"))
                                {
                                    signature = "DYNAMIC" + _origOrderCode.GetPart(origPartKey).GetOption(origOptionKey).CurrentSignature.Presentation;
                                }
                                // An empty or placeholder reference keeps the default keys, so the
                                // value goes to the part and option with the same keys in the
                                // target.
                                if (!String.IsNullOrWhiteSpace(targetreference) && !targetreference.Equals("DummySigGenConvTargetReference"))
                                {
                                    syntaxParser.ParseTargetPartAndOption(targetreference, targetOrdercode, out targetpart, out targetoption);

                                }

                                // A missing part or option yields null, and then neither branch
                                // below runs, so the value is silently dropped.
                                IOrderCodeOption targetOption = targetOrdercode.GetPart(targetpart)?.GetOption(targetoption);
                                // The range branch is taken when the target has a Range and either
                                // its current signature is DYNAMIC or the evaluated signature
                                // contains DYNAMIC.
                                if ((targetOption?.Range != null) && ((targetOption?.CurrentSignature.SignaturKey == "DYNAMIC") ||
                                    signature.Contains("DYNAMIC") || signature.Contains("DYNAMICRAL")))
                                {
                                    // Replace removes every occurrence, so "DYNAMIC450" becomes
                                    // "450" and "DYNAMICRAL9010" becomes "RAL9010".
                                    signature = signature.Replace("DYNAMIC", "");
                                    double? min = targetOption.Range?.Min;
                                    double? max = targetOption.Range?.Max;

                                    double result = double.NaN; 
                                    // TryParse uses the current culture and sets result to 0 when
                                    // parsing fails. A RAL value therefore passes only through the
                                    // StartsWith check below. Example: Range 100 to 800 accepts
                                    // "450", while "900" is pencilled as "DYNAMIC900". If Min or
                                    // Max is null, the lifted comparison is false.
                                    double.TryParse(signature, out result);

                                    if ((min <= result && result <= max) || signature.StartsWith("RAL"))
                                    {
                                        targetOption.SetCurrentSignatureValue(signature, true);
                                        Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature, targetpart, targetoption);
                                        Log.Debug("     TargetOC is now: {0}", targetOrdercode.CurrentPresentation);
                                    }
                                    else
                                    {
                                        // An existing entry for this option is kept, so the first
                                        // out-of-range value wins.
                                        string temporarydynamicsignature = string.Empty;
                                        penciledOptions.TryGetValue(targetOption, out temporarydynamicsignature);
                                        penciledOptions.TryGetValue(targetOption, out temporarydynamicsignature);
                                        if (String.IsNullOrEmpty(temporarydynamicsignature))
                                        {
                                            penciledOptions.Add(targetOption, "DYNAMIC" + signature);
                                            Log.Debug("            {0}.{1}: signature {2} is penciled for later try", LogTypeName, methodName, signature);
                                        }
                                    }
                                }
                                else if (targetOption != null)
                                {
                                    // Both markers are set at once, whatever the state; they are
                                    // never pencilled.
                                    string[] exceptionartSignature = new string[] { "DONOTCONVERT", "DISCONTINUE" };
                                    // The signature is set now only when its state is
                                    // Selectable or it is one of the two markers. Any other
                                    // state, or a signature the option lacks, pencils it.
                                    if (targetOption.GetSignature(signature)?.State == AccessStateSignature.Selectable ||
                                        exceptionartSignature.Contains(signature))
                                    {
                                        targetOrdercode.GetPart(targetpart).GetOption(targetoption).SetCurrent(signature);
                                        Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature, targetpart, targetoption);
                                        Log.Debug("     TargetOC is now: {0}", targetOrdercode.CurrentPresentation);
                                    }
                                    else
                                    {
                                        Log.Debug(" ATTENTION  {0}.{1}: ordercode Part[{2}], OPT[{3}]  ", LogTypeName, methodName, targetpart, targetoption);
                                        Log.Debug(" ATTENTION  {0}.{1}: signature {2} can not be set due to not selectable state but it will be tried later ", LogTypeName, methodName, signature);
                                        string temporarysignature = string.Empty;
                                        penciledOptions.TryGetValue(targetOption, out temporarysignature);
                                        if (String.IsNullOrEmpty(temporarysignature))
                                        {
                                            penciledOptions.Add(targetOption, signature);
                                            Log.Debug("            {0}.{1}: signature {2} is penciled for later try", LogTypeName, methodName, signature);
                                        }
                                    }

                                    // A description such as "CONVERTERTEXT:Use new size" becomes
                                    // infoText "Use new size". A later option with such a text
                                    // overwrites an earlier one. This text is read only on the
                                    // non-range path.
                                    if (currentSignature != null && currentSignature.Description != null && currentSignature.Description.StartsWith("CONVERTERTEXT:"))
                                    {
                                        infoText = currentSignature.Description.Replace("CONVERTERTEXT:", string.Empty);
                                    }
                                }
                            }
                                                        
                        }
                    }
                    // Each pencilled value gets exactly one more try, after the first pass has set
                    // every other option it could.
                    if (penciledOptions.Count > 0)
                    {
                        foreach (var option in penciledOptions)
                        {
                            // Unlike the first pass, the range is checked with no RAL exception,
                            // and Range is read without a null check.
                            if (option.Value.StartsWith("DYNAMIC"))
                            {
                                string partkey = option.Key.Parent.Key;
                                string optionkey = option.Key.Key;
                                signature = option.Value.Replace("DYNAMIC", "");
                                IOrderCodeOption targetOption = targetOrdercode.GetPart(partkey).GetOption(optionkey);
                                double? min = targetOption.Range.Min;
                                double? max = targetOption.Range.Max;

                                double result = double.NaN;
                                double.TryParse(signature, out result);

                                // Same bounds rule as before: for example, with Range 100 to 800,
                                // "DYNAMIC900" stays pencilled and "DYNAMIC500" is set now.
                                if (min <= result && result <= max)
                                {
                                    targetOrdercode.GetPart(partkey).GetOption(optionkey).SetCurrentSignatureValue(signature, true);
                                    penciledOptionsToRemove.Add(option.Key);
                                    Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature, targetpart, targetoption);
                                    Log.Debug("     TargetOC is now: {0}", targetOrdercode.CurrentPresentation);
                                }
                            }
                            else
                            {
                                // A plain signature is set once its state has become Selectable,
                                // or when it is "DISCONTINUE". Otherwise it stays in
                                // penciledOptions.
                                if (option.Key.GetSignature(option.Value)?.State == AccessStateSignature.Selectable ||
                                    option.Value == "DISCONTINUE")
                                {
                                    string partKey = option.Key.Parent.Key;
                                    string optionKey = option.Key.Key;
                                    targetOrdercode.GetPart(partKey).GetOption(optionKey).SetCurrent(option.Value);
                                    penciledOptionsToRemove.Add(option.Key);
                                    Log.Debug("            {0}.{1}: the outstanding signature {2} is set now to Part{3}.Opt{4}",
                                        LogTypeName, methodName, option.Value, partKey, optionKey);
                                }
                            }
                        }

                        foreach (var option in penciledOptionsToRemove)
                        {
                            penciledOptions.Remove(option);
                        }
                    }

                    // For these listed older series, any option still unset stops the cycle. For
                    // all other series the cycle goes on even with leftovers.
                    string[] serieToCheck = new[] { "<2.4.0MKA", "<2.4.0RKA", "<2.4.0XKA", "<2.4.0MSA", "<2.4.0XSA"
                        , "<2.14.0MKAGen", "<2.8.0RKAGen", "<2.14.0XKAGen"
                        , "<2.14.0MSAGen", "<2.14.0XSAGen" };
                    // && binds tighter than ?:, so this reads (listed serie && leftovers) ? false
                    // : true. Example: "<2.4.0MKA" with one unset option yields false.
                    continueCycle = serieToCheck.Contains(_origOrderCode.Serie) && penciledOptions.Count > 0 ? false : true;
                }
                catch (Exception ex)
                {
                    // The signature being handled when the exception hit decides the outcome.
                    // "DONOTCONVERT" rethrows with the CONVERTERTEXT text as its message.
                    // "DISCONTINUE" only fills infoText. Any other value is swallowed, and the
                    // method returns false.
                    continueCycle = false;

                    Log.Debug("            {0}.{1}: Exception has occured while set signature {2} is to Part{3}.Opt{4}",
                        LogTypeName, methodName, signature, targetpart, targetoption);

                    switch (signature.ToUpperInvariant())
                    {
                        case "DONOTCONVERT":
                            infoText = GetInfoText(infoText, currentSignature);
                            throw new Exception(infoText);
                        case "DISCONTINUE":
                            infoText = GetInfoText(infoText, currentSignature);
                            break;
                    }
                }
            }
            else
            {
                // The base builds the first target. It is remembered as _origOrderCode, and the
                // base's result is returned unchanged.
                var currentContinueCycle = base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode,
                    out infoText);
                _origOrderCode = targetOrdercode;
                return currentContinueCycle;
            }
            return continueCycle;
        }

        /// <summary>
        /// Same CONVERTERTEXT rule as in the main loop; when there is no such description, the
        /// passed infoText is returned unchanged.
        /// </summary>
        private static string GetInfoText(string infoText, ISignature currentSignature)
        {
            if (currentSignature != null && currentSignature.Description != null &&
                currentSignature.Description.StartsWith("CONVERTERTEXT:"))
            {
                infoText = currentSignature.Description.Replace("CONVERTERTEXT:", string.Empty);
            }
            return infoText;
        }

        #region production data handling 
        // ------------------------------------------------------------------


        protected override IProductData CreateProductData(IProductItem sourceProductItem, int targetSerieId)
        {
            // Product data for the target is always the generic kind.
            return CreateGenericProductData(sourceProductItem, targetSerieId);
        }

        /// <summary>
        /// Four failures each throw InvalidOperationException with no message: an unknown serie ID,
        /// no order code for CurrentSerie, an order code from another plug-in, or no product. The
        /// order code is looked up by CurrentSerie, while the product is looked up by
        /// targetSerieId, so CurrentSerie must already be set, as GetVersionNumberToUpgrade does.
        /// </summary>
        private GenericProductData CreateGenericProductData(IProductItem sourceProductItem, int targetSerieId)
        {
            var serie = ServiceLocator.Current.GetInstance<ISerieRepository>().GetByKey(targetSerieId);
            if (serie == null)
                throw new InvalidOperationException();

            var ordercode = Core.Service.OCService.GetInstance().GetOrdercode(CurrentSerie, true, true);

            if (ordercode == null)
                throw new InvalidOperationException();

            if (ordercode.PlugInName != GenericModule.PLUGIN_NAME)
                throw new InvalidOperationException();

            var product = ProductFactory.GetProduct(serie.SerieID, null, CYSADEXSystemOfUnits.NationalSOU);
            if (product == null)
                throw new InvalidOperationException();

            // The new product is given the generic order code, and the data takes the source
            // item's Id, so the converted position keeps its identity.
            product.Ordercode = ordercode;
            GenericProductData productData = new GenericProductData(product, false);
            productData.Id = sourceProductItem.Id;
            
            return productData;
        }
        #endregion

        /// <summary>
        /// With unit None the value is copied as is; otherwise it goes through dd's Value with the
        /// source unit. The target must be the concrete TechnicalProperty, or the cast throws
        /// InvalidCastException.
        /// </summary>
        public virtual void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, ITechnicalProperty targetProperty)
        {

           ((TechnicalProperty)targetProperty).Value = sourceUnit == clsUnits.eUnit.None
                            ? sourceValue
                            : dd.Value(sourceValue, sourceUnit);
             

        }


        protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem,
            out Dictionary<SerieLegacy, string> versionsToUpgrade,
            XDocument sourceXmlDocument)
        {
            string ocVersion;
            IEnumerable<string> result;
            // Fills the serie-to-version map and the version found for this item; result starts as
            // an empty array.
            GetSeriesVersions(sourceProductItem, out versionsToUpgrade, sourceXmlDocument, out ocVersion, out result);

            // A null map, as for REMOVE_POSITION, leaves CurrentSerie untouched and returns the
            // empty result.
            if (versionsToUpgrade != null)
            {
                //// find serie nr of sourceProductItem
                base.CurrentSerie = versionsToUpgrade
                    .Where(vers => System.Version.Parse(vers.Value) == System.Version.Parse(ocVersion))
                    .Select(vers => vers.Key.SerieText).Single();

                //// trim the list to the sourceserie and grteater
                if (versionsToUpgrade.Count > 0)
                {
                    // Keeps only strictly newer versions in ascending order; for the example above
                    // the result is "2.5.1". The query is deferred, so parse errors show up only
                    // when the caller enumerates it.
                    result = versionsToUpgrade
                        .OrderBy(vers => System.Version.Parse(vers.Value))
                        .Where(vers => System.Version.Parse(vers.Value) > System.Version.Parse(ocVersion))
                        .Select(vers => vers.Value);
                }
            }

            return result;
        }

        protected void GetSeriesVersions(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade,
            XDocument sourceXmlDocument, out string ocVersion, out IEnumerable<string> result)
        {
            // Without a SerieAlias and outside REMOVE_POSITION, ocVersion keeps this default, so
            // the map must hold a serie with version 1.0.0 for CurrentSerie to be found.
            ocVersion = "1.0.0";
            result = new string[0];

            // Without an alias, the serie comes from the order code alone; this call also updates
            // dc.
            if (string.IsNullOrEmpty(base.SerieAlias))
            {
                // ----- if there is only the ordercode the origserie is already detected ==> RK/RKA problem
                var origSerie = GetOrigSerie(sourceProductItem.OrderCode);

                // Such a position is not upgraded. A null map signals that to
                // GetVersionNumberToUpgrade.
                if (origSerie == "REMOVE_POSITION")
                {
                    ocVersion = GetOcVersion(sourceXmlDocument);
                    versionsToUpgrade = null;
                    return;
                }

                var settRep = ServiceLocator.Current.GetInstance<CYSADEX.Data.DataAccess.Interfaces.ISerieRepository>();

                // Looks for series whose Serie column begins with origSerie and that have a
                // plug-in. Single then throws unless exactly one matches, and the alias of that
                // match loads the map.
                var cond = new CYSADEX.Data.DataConditions.Implementations.AndCondition(
                        new LikeCondition(SerieLegacy.Column.Serie, origSerie, LikePlaceholder.End)
                        , new NotNullCondition(SerieLegacy.Column.PlugInName));

                string t = settRep.Where(cond).Select(s => s.SerieAlias).Single();
                versionsToUpgrade = TryGetSerieByAlias(t);

                List<SerieLegacy> delta = new List<SerieLegacy>();
                // "ELAB" anywhere in the order code picks which serie-ID filter applies below.
                bool isMediumEnergyHvac = sourceProductItem.OrderCode.Contains("ELAB");

                // With "ELAB", every serie outside the first ID list is dropped, so only listed
                // ones remain. Without it, the series in the second list are dropped; that list
                // holds the first one's IDs plus two more.
                foreach (var vertersion in versionsToUpgrade)
                {
                    if (isMediumEnergyHvac)
                    {
                        //   delta as every new Lab asoftework serie will be included which is not medium Energy Hvac
                        //    choose serie with newer lab control accessories which we use for managing Mediumenergy hvac positions
                        if (!(new int[] { 1473, 1487, 1488, 1499, 1500, 1501, 1502, 1503, 1504, 1505, 1506, 1507, 1508, 1509 }
                            .Contains(vertersion.Key.SerieID)))
                        {
                            delta.Add(vertersion.Key);
                        }
                    }
                    else
                    {
                        // otherwise  delta for old Lab sofware
                        // filter out lab control positions from old software if we have nothing to handle     
                        if (new int[] { 1473, 1487, 1488, 1499, 1500, 1501, 1502, 1503, 1504, 1505, 1506, 1507, 1508, 1509, 1766, 1942 }
                            .Contains(vertersion.Key.SerieID))
                        {
                            delta.Add(vertersion.Key);
                        }
                    }
                }

                // Removal waits until after the loop, because removing keys while iterating the
                // Dictionary throws.
                foreach (var serie in delta)
                {
                    versionsToUpgrade.Remove(serie);
                }
            }
            else
            {
                // With an alias, ocVersion comes from the source document and no serie-ID filter
                // is applied.
                ocVersion = GetOcVersion(sourceXmlDocument);

                versionsToUpgrade = TryGetSerieByAlias(base.SerieAlias);
            }
        }


        protected override bool Is2BConverted(XDocument sourceXmlDocument, Version lastVersion2Convert)
        {

            // A null last version means there is no upper limit, so the document is always
            // converted.
            if (lastVersion2Convert == null)
            {
                return true;
            }

            return base.Is2BConverted(sourceXmlDocument, lastVersion2Convert);
        }


        protected string GetCurrentMetric()
        {
            string unit = "DE_lps";
            try
            {
                // Reads the unsaved settings, so a unit changed but not yet stored already counts
                // here.
                unit = ServiceLocator.Current.GetInstance<ISettingsService>().GetUnsavedSettings<SettingsUnitsData>().SystemOfUnitsShortCut;
            }
            catch (Exception e)
            {
                // Any failure, such as a missing service, yields the same default as before.
                unit = "DE_lps";
            }

            return unit;
        }


        /// <summary>
        /// A serie enters the map only if its alias begins with serieAlias, it has a plug-in
        /// matching "GENERIC_ADAPTER", and it is not OnlyWeb. Each entry maps to the version of its
        /// single valid order code.
        /// </summary>
        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, string> serieDict = new Dictionary<SerieLegacy, string>();

            var settRep = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var cond = new AndCondition(
                new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias, LikePlaceholder.End)
                , new NotNullCondition(SerieLegacy.Column.PlugInName)
                , new LikeCondition(SerieLegacy.Column.PlugInName, "GENERIC_ADAPTER")
                , new EqualCondition(SerieLegacy.Column.OnlyWeb, false));

            var sererris = settRep.Where(cond);

            foreach (var s in sererris)
            {
                try
                {

                    #region changed for Main Feature 'Source' OL Errors 

                    /* 
                     * !!!!!!       INFO   !!!!!!
                     * markeArea/oltest is checked for the serie into OC Class by evaluating the ordercode parts.
                     *      see {LoadOl}.OC
                     * 
                     */
                    var ocRepository = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                    // Only valid order codes of this serie are considered.
                    var ocCondition = new AndCondition(
                        new EqualCondition(OrderCodeLegacy.Column.SerieID, s.SerieID)
                        , new EqualCondition(OrderCodeLegacy.Column.Valid, true));

                    //----------------------------------
                    //       very special Series that should be handled independt from "normal" serienames
                    //----> remark: Generic Names can be used when the position is reworked for a new GenericPlugin
                    //          the reworked position is marked with a "Gen"  
                    //----> Example just serie "<2.4.0MKA":  DR30-2014 has been reworked in 2015 for generic Plugin, therefore
                    //          it has to be available for Generic Import -> it has to be existent in versionsToUpgrade (GetOcVersion)
                    if ((s.SerieText.StartsWith("<") && !s.SerieText.EndsWith("Gen")) || new string[] {"DR30-2014", "DID600B-L-2014"}.Contains(s.SerieText))
                    {
                        // A serie with no valid order code is left out. More than one valid order
                        // code throws, and the catch below reports that.
                        OrderCodeLegacy orderCode = ocRepository.Where(ocCondition).SingleOrDefault();

                        if (orderCode != null)
                        {
                            serieDict.Add(s, orderCode.Version);
                        }
                    }
                    else
                    {
                        // Uses the country of the saved settings, unlike GetCurrentMetric, which
                        // reads unsaved ones.
                        var marketArea = SettingsUnitsValues.GetMarketAreaForCountry(ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>()
                            .CountryObject.Iso2LetterCode);

                        CreaterelevantSerieDictionary(serieDict, s,ocRepository, ocCondition, marketArea);
                    }

                    #endregion

                }

                catch (Exception e)
                {
                    //      see {LoadOl}.OC atr IsGenerated
                    throw new Exception(string.Format("Duplicated Version of a serie alias {0}", serieAlias));
                }
            }

            return serieDict;
        }

        /// <summary>
        /// Adds the serie only when three things hold. It needs a valid order code, and at least
        /// one generic-adapter node description with the same serie must exist for the market area.
        /// The first of the distinct descriptions must also not be flagged OnlyTest. If several
        /// differ only in title or flag, only the first one's flag counts.
        /// </summary>
        protected virtual void CreaterelevantSerieDictionary(Dictionary<SerieLegacy, string> serieDict, SerieLegacy s, IOrderCodeRepository ocRepository, IWhereCondition ocCondition, string marketArea)
        {
            var nodeDescriptionByCountry = ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>()
                .GetAllByMarketArea(marketArea)
                .Where(n => n.PlugInName == "GENERIC_ADAPTER" && !String.IsNullOrEmpty(n.Serie) && n.Serie == s.SerieText)
                .Select(n => new {n.Serie, n.Titel, onlyTestFlag = n.OnlyTest}).Distinct();

            OrderCodeLegacy orderCode = ocRepository.Where(ocCondition).SingleOrDefault();

            // if the nodedescription belonging to this serie is not found, do not put into dictionary
            // if the variable onlytestflag is set to true then also not put into the dictionary!
            if (orderCode != null)
            {
                if (nodeDescriptionByCountry.ToList().Count > 0)
                {
                    if (!nodeDescriptionByCountry.FirstOrDefault().onlyTestFlag)
                    {
                        serieDict.Add(s, orderCode.Version);
                    }
                }
            }
        }
            
        /// <summary>
        /// The first helper that returns true decides, and the loop stops there. If that helper
        /// gives an empty string, the method falls back to OrigSerie, provided CurrentSerie is set.
        /// With neither, it throws.
        /// </summary>
        protected override string GetOrigSerie(string sourceOrdercode)
        { 
            var origSerie = string.Empty;
            var posibleSerie = string.Empty;
            foreach (var converter in ConverterHelpers)
            {
                if (converter.TryGetOrigSerieBySerie(sourceOrdercode, out posibleSerie))
                {
                    origSerie = posibleSerie;
                    dc = converter;
                    break;
                }
            }

            // if nothing is found follow the seriename
            if (origSerie == string.Empty && !string.IsNullOrEmpty(base.CurrentSerie))
            {
                origSerie = OrigSerie;
            }
            if (origSerie == string.Empty)  
                throw new Exception("get original serie failed");

            return origSerie;
        }

        /// <summary>
        /// Copies every option's choice from oldOC onto targetOC. A DYNAMIC signature is copied as
        /// its free value. A matching presentation only calls ForceRules, so the rules run again
        /// without a new selection. Otherwise the old signature key is selected. targetOC must
        /// contain every part and option of oldOC, and an option must be an ISegmentView when
        /// ForceRules runs.
        /// </summary>
        protected virtual void TakeOnOldOrdercode(IOrderCode targetOC, IOrderCode oldOC)
        {
            // Without an old order code there is nothing to copy.
            if (oldOC == null)
            {
                return;
            }

            foreach (var part in oldOC.GetParts())
            {
                foreach (var option in part.GetOptions())
                {
                    var optionToSet = targetOC.GetPart(part.Key).GetOption(option.Key);

                    if (oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.SignaturKey == "DYNAMIC")
                    {
                        optionToSet.SetCurrentSignatureValue(oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation, true);
                    }
                    else
                        if (optionToSet.CurrentPresentation == oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation)
                    {
                        ((ISegmentView)optionToSet).ForceRules();
                    }
                    else
                        optionToSet.SetCurrent(oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.SignaturKey);
                }
            }
        }

    }
}
