/*
 * Converts saved generic-adapter product positions into current product data while a project is
 * converted, and records each outcome as a ConversionEvent in the caller's souvenir bag.
 * ConvertProjectItem reads the version stored in the position through GetOcVersion and compares it
 * with the running application version. For older positions it picks a handling mode from
 * GetOrigSerie and reads the legacy data with GenericConverterHelper. It then builds a target
 * Product for the serie id from GetTargetSerieId and copies selections with the AdaptOrderCode
 * overloads, UpdateTargetOrdercode and SyncProduct. For current positions only
 * ApplySubpositionTreatment runs on the data read from the XML. The _origOrderCode field is reset
 * for each item, and GetCompleteSourceOrderCode may replace it before ConvertProjectItem uses it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Common;
using CYSADEX.Core;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.UI;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using ServiceLocator = CommonServiceLocator.ServiceLocator;
using AbstractProjectItemConverter = CYSADEX.Core.Services.AbstractProjectItemConverter;
using ConverterBase = CYSADEX.Core.Converter.ProjectConverter.ConverterBase;
using DevExpress.Utils.Extensions;
using DevExpress.XtraLayout;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Generic-adapter converter: it registers a GenericConverterHelper on construction and does
    /// all its per-position work in the three-argument ConvertProjectItem overload.
    /// </summary>
    public class GenericToGenericConverter : LegacyToGenericConverterBase
    {
        /// <summary>
        /// One logger per class, named by its full type name; it records exceptions from the
        /// product conversion and from the subposition accessory treatment.
        /// </summary>
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(GenericToGenericConverter).FullName);

        public GenericToGenericConverter()
        {
            // ConverterHelpers is the list that GetTargetSerieId walks, so this helper takes part
            // in every serie lookup this instance makes.
            ConverterHelpers.Add(new GenericConverterHelper());
        }

        /// <summary>
        /// Returns -1 when no registered helper recognises the order code; ConvertProjectItem
        /// treats -1 as "not found" and falls back to the serie id held in the legacy data.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            int serieId = -1;

            foreach (var converterHelper in ConverterHelpers)
            {
                if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out string origSerieName))
                {
                    serieId = GetSerieIdBySerie(origSerieName);
                    // The first helper that knows the order code decides the result; later helpers
                    // are not consulted.
                    break;
                }
            }

            return serieId;
        }

        /// <summary>
        /// Maps every generic-adapter series whose title contains the alias to the Version text of
        /// its single compatible order code. LikePlaceholder.Both lets the alias appear anywhere in
        /// the title, and the rule file name must be set and contain GENERIC_ADAPTER. With no
        /// matching series the dictionary is returned empty.
        /// </summary>
        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, string> result = new Dictionary<SerieLegacy, string>();
            var _serieRepository = ServiceLocator.Current.GetInstance<CYSADEX.Data.DataAccess.Interfaces.ISerieRepository>();
            var serieWhereCondition = new CYSADEX.Data.DataConditions.Implementations.AndCondition(
                new CYSADEX.Data.DataConditions.Implementations.LikeCondition(
                    SerieLegacy.Column.Title,
                    serieAlias,
                    CYSADEX.Data.DataConditions.Implementations.LikePlaceholder.Both),
                new CYSADEX.Data.DataConditions.Implementations.NotNullCondition(SerieLegacy.Column.RuleFileName),
                new CYSADEX.Data.DataConditions.Implementations.LikeCondition(
                    SerieLegacy.Column.RuleFileName,
                    "GENERIC_ADAPTER",
                    CYSADEX.Data.DataConditions.Implementations.LikePlaceholder.Both));

            // Each matching series is checked on its own against its order codes, and for
            // non-generic series against the market area.
            foreach (var serieLegacy in _serieRepository.Where(serieWhereCondition))
            {
                try
                {
                    var orderCodeRepo =
                            ServiceLocator.Current.GetInstance<CYSADEX.Data.DataAccess.Interfaces.IOrderCodeRepository>();
                    // Restricts the query to this series' order codes that are flagged Compatible,
                    // so incompatible versions never enter the result.
                    var orderCodeWhereCondition = new CYSADEX.Data.DataConditions.Implementations.AndCondition(
                        new CYSADEX.Data.DataConditions.Implementations.EqualCondition(OrderCodeLegacy.Column.SerieId, serieLegacy.SerieID),
                        new CYSADEX.Data.DataConditions.Implementations.EqualCondition(OrderCodeLegacy.Column.Compatible, true));
                    
                    // Generic series (text starting with "<" and ending with "Gen") are taken
                    // without a market-area check. If no compatible order code exists, the series
                    // is skipped.
                    if (serieLegacy.SerieText.StartsWith("<") && serieLegacy.SerieText.EndsWith("Gen"))
                    {
                        // SingleOrDefault throws when a series has more than one compatible order
                        // code; the catch below turns that into the wrapped exception.
                        var version = orderCodeRepo.Where(orderCodeWhereCondition).SingleOrDefault();
                        if (version != null)
                            result.Add(serieLegacy, version.Version);
                    } else
                    {
                        // Market area of the country in the unit settings, used to filter the node
                        // descriptions below.
                        var country = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Marketarea4Country;
                        // Keeps only non-test GENERIC_ADAPTER node descriptions for the current
                        // market area whose Serie equals this series' text; duplicates are
                        // collapsed on the (Serie, Titel) pair.
                        var serieNodeDescriptionByMarketAreaSeries =
                            ServiceLocator.Current.GetInstance<CYSADEX.Data.DataAccess.Interfaces.INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(country)
                            .Where(n => n.PlugInName == "GENERIC_ADAPTER" && !string.IsNullOrEmpty(n.Serie) && !n.OnlyTest && n.Serie == serieLegacy.SerieText)
                            .Select(n => new System.Tuple<string, string>(n.Serie, n.Titel))
                            .Distinct();

                        var version = orderCodeRepo.Where(orderCodeWhereCondition).SingleOrDefault();
                        // A non-generic series is accepted only when it has a compatible order
                        // code and at least one matching node description in the market area.
                        if (version != null && serieNodeDescriptionByMarketAreaSeries.ToList().Count > 0)
                            result.Add(serieLegacy, version.Version);
                    }
                }
                catch (Exception ex)
                {
                    // Any exception raised while checking one series is rethrown with this
                    // message, the original as inner exception, and ends the whole lookup without
                    // a partial result.
                    throw new Exception($"Duplicated Version of a serie alias {serieAlias}", ex);
                }
            }
            return result;
        }

        /// <summary>
        /// Converts one project position and reports what happened through souvenirBag. It picks a
        /// handling mode from the position's stored order code, creates the target product and
        /// copies the legacy selections into it. It then persists the result through the project
        /// service. Early returns leave a position untouched (TAKE_ORIGINAL or an accessory group
        /// id) or queue a Removed event.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            var _projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            var _translateService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // The item must be an IProductItem; the explicit cast throws for any other item type.
            var itemProdcut = (IProductItem)item;
            // Cleared so that an original order code from the previous position cannot leak into
            // this one.
            _origOrderCode = null;
            // Text of the order code before any conversion; every event for this item shows it as
            // originalOrdercode.
            string origOrderCodeForBasket = itemProdcut.OrderCode.Clone().ToString();

            // Running application version; the saved version is compared against it to decide
            // between full conversion and accessory-only treatment.
            Version version = ServiceLocator.Current.GetInstance<IEnvironmentService>().Version;
            Version.TryParse(GetOcVersion(sourceXmlDocument), out Version currentVersion);
            // The whole conversion runs only when the version stored in the saved position is
            // older than the running application version. Otherwise only the subposition
            // accessories are reapplied, in the else branch. If the saved document has no readable
            // version, TryParse leaves currentVersion null and the position is treated as older.
            if (currentVersion == null || currentVersion.CompareTo(version) < 0)
            {
                // origSerie carries the handling mode: TAKE_ORIGINAL, DISCONTINUED,
                // ADAPT_DATA_AND_OC, DATA_ADAPT_ONLY, a FORCERULES_part_option value, or a generic
                // name starting with "<".
                string origSerie = string.Empty;
                // Zero means no serie chosen yet; only the TSD-RA alias sets it here, and
                // GetTargetSerieId later yields -1 when it finds nothing.
                int serieId = 0;

                // Only these three order-code prefixes look at the product data already stored in
                // the project; all other positions go straight to GetOrigSerie with their order
                // code.
                if (itemProdcut.OrderCode.StartsWith("FKRS-EU") || itemProdcut.OrderCode.StartsWith("FK-EU") || itemProdcut.OrderCode.StartsWith("TSD"))
                {
                    // The stored data is cast to GenericProductData directly, so a stored object
                    // of another type throws here.
                    var data = (GenericProductData)_projectService.GetDataById<IProductData>(item.Id);
                    // Stored data counts as usable when business creation succeeded, or when it
                    // failed but an order code was still kept.
                    if (data != null && (!data.BusinessCreationFailed || data.OrderCode != null))
                    {
                        string alias =  string.Empty;
                        // The Airtransfer aliases go through OCPresentation so the helper can find
                        // the series under its full name rather than the shortened one. TSD-RA
                        // also pins the series id, so GetTargetSerieId is skipped further down.
                        // Any other alias falls back to the item's order code.
                        switch (data.OrderCode.SerieAlias)
                        {
                            // Wenn eines dieser Serien-Alias mit dem aus der XML übereinstimmt => GenericConverterHelper.
                            // Wird benötigt, um im GenericConverterHelper, nicht ohne den Zusatz Airtransfer, sondern mit 
                            // vollständigem Namen die Serie zu finden. 
                            case "FKRS-EU-Airtransfer":
                            case "FK-EU-Airtransfer":
                            case "FK-EU":
                                alias = OCPresentation(data.OrderCode);
                                break;
                            case "TSD-RA":
                                alias = data.OrderCode.Serie;
                                serieId = data.OrderCode.SerieId;
                                break;
                            default:
                                alias = itemProdcut.OrderCode;
                                break;
                        }

                        // GetOrigSerie turns the chosen alias into the handling mode stored in
                        // origSerie.
                        origSerie = GetOrigSerie(alias);
                    }
                    else
                    {
                        // Without usable stored data, the item's own order code text selects the
                        // mode.
                        origSerie = GetOrigSerie(itemProdcut.OrderCode);
                    }
                }
                else
                {
                    origSerie = GetOrigSerie(itemProdcut.OrderCode);
                }

                // TAKE_ORIGINAL keeps the position as it is, and no event is queued for it.
                if (origSerie.Equals("TAKE_ORIGINAL"))
                {
                    // Serie wird übernommen - es muss NICHTS gemacht werden
                    return;
                }

                GenericConverterHelper genericConverterHelper = new GenericConverterHelper();

                // When the legacy data cannot be read for this mode, the else branch queues a
                // Removed event and stops.
                if (new GenericConverterHelper().TryReadDataFromXml(sourceXmlDocument, out GenericProductData legacyData, origSerie))
                {
                    // Legacy data that already belongs to an accessory group is left as it is,
                    // with no event.
                    if (legacyData.AccessoryGroupId != Guid.Empty )
                    {
                        return;
                    }


                    // A discontinued product is reported as Removed and no target product is built
                    // for it.
                    if (origSerie.Equals("DISCONTINUED"))
                    {
                        souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                        {
                            eventType = AbstractProjectItemConverter.ConversionEventType.Removed,
                            id = item.Id,
                            title = ((IProductItem)item).Title,
                            originalOrdercode = origOrderCodeForBasket,
                            convertedOrdercode = _translateService.Translate("Product is already discontinued, position will be removed"),
                            message = "error"
                        });
                        return;
                    }

                    try
                    {
                        // The legacy original order code becomes the source for AdaptOrderCode,
                        // ForceRules and SetOperatingValuesELAB further down.
                        _origOrderCode = (IOrderCode)legacyData.Code.OriginalOrderCode;

                        // Skipped when the TSD-RA case has already pinned the serie id.
                        if (serieId == 0)
                        {
                            // OCPresentation first expands Airtransfer presentations so the
                            // helpers can recognise the full series name.
                            serieId = GetTargetSerieId(OCPresentation(legacyData.OrderCode));
                        }

                        // With -1 the target is built from the legacy serie id; the "as" cast
                        // yields null when the factory returns another type, and the catch below
                        // then handles the failure.
                        Product targetBusiness = ProductFactory.GetProduct(serieId == -1 ? legacyData.SerieId : serieId, CYSADEXSystemOfUnits.Si) as Product;
                        var serie = targetBusiness.Ordercode.Serie;
                        var serieAlias = targetBusiness.Ordercode.SerieAlias;
                        
                        // Switches to DATA_ADAPT_ONLY when the target keeps the original serie
                        // alias and its version is older than the saved one. For example, target
                        // "2.10" against a saved "2.12" compares below zero and switches. A null
                        // currentVersion never switches, because a Version always compares greater
                        // than null.
                        if (targetBusiness.Ordercode.Version != null)
                        {
                            if (targetBusiness.Ordercode.SerieAlias.Equals(_origOrderCode?.SerieAlias))
                            {
                                var productVersion = new Version(targetBusiness.Ordercode.Version);
                                if (productVersion.CompareTo(currentVersion) < 0)
                                {
                                    // A mode such as "FORCERULES_02_03" splits on '_' into part
                                    // "02" and option "03", and that option of the original order
                                    // code gets its rules forced before the mode is replaced.
                                    if (origSerie.StartsWith("FORCERULES"))
                                    {                                        
                                        string[] origSerieOptions = origSerie.Split('_');
                                        var idPart = origSerieOptions[1];
                                        var idOption = origSerieOptions[2];
                                        ((ISegmentView)_origOrderCode.GetPart(idPart).GetOption(idOption)).ForceRules(true);
                                    }
                                    // Whatever mode was set before, including FORCERULES, is
                                    // replaced once the version check above matches.
                                    origSerie = "DATA_ADAPT_ONLY";
                                }
                            }
                        }

                        string infoText = string.Empty;
                        // Generic "<" modes skip the market-area check; every other mode must be
                        // valid for the current market area or the position is removed.
                        if (IsValidForMarketArea(serie, serieAlias) || origSerie.StartsWith("<"))
                        {
                            // hasChanged is filled only by SyncProduct, and itemsToUpdate starts
                            // empty so the product overload of AdaptOrderCode collects its own
                            // list.
                            var hasChanged = false;
                            List<Tuple<string, string, ISignature>> itemsToUpdate = new List<Tuple<string, string, ISignature>>();

                            // ADAPT_DATA_AND_OC copies the old selections option by option into
                            // the target order code, then syncs the product data.
                            if (origSerie.Equals("ADAPT_DATA_AND_OC"))
                            {
                                AccessState lastStateTarget = AccessState.visible;
                                IOrderCodePart part2 = null;
                                bool permisionStateTarget = false;
                                // Exact type match, so only ProductSubItem itself, not a derived
                                // type, gets the Subproduct rule set.
                                if (item.GetType() == typeof(ProductSubItem))
                                {
                                    targetBusiness.Ordercode.SetRuleSetName("Subproduct");
                                    if (targetBusiness.Ordercode.ProductType == "LabControl")
                                    {
                                        // For LabControl subproducts, part "02" is set to
                                        // unchangeable while selections are copied and data is
                                        // synced. Its earlier state is saved and restored
                                        // afterwards only if it was changed here.
                                        part2 = targetBusiness.Ordercode.GetPart("02");
                                        if (part2 != null && part2.AccessState != AccessState.unchangeable)
                                        {
                                            lastStateTarget = part2.AccessState;
                                            part2.SetState(AccessState.unchangeable);
                                            permisionStateTarget = true;
                                        }
                                    }
                                }
                                // infoText is set from any old signature marked CONVERTERTEXT and
                                // becomes an "Important note" event when not empty.
                                AdaptOrderCode(targetBusiness.Ordercode, _origOrderCode, out infoText);
                                AddInfoText(item, souvenirBag, _translateService, infoText);
                                SetOperatingValuesELAB(targetBusiness.Ordercode, _origOrderCode);
                                genericConverterHelper.SyncProduct(legacyData.Data, targetBusiness, out hasChanged);
                                // Restores part "02" only when it was locked above, so a part that
                                // was already unchangeable keeps its state.
                                if (permisionStateTarget && part2 != null)
                                {
                                    part2.SetState(lastStateTarget);
                                }
                            }
                            else if (origSerie.StartsWith("<"))
                            {
                                // Without a legacy order code, the complete source order code is
                                // used instead.
                                var sourceOrderCodePresentation = ((AbstractProductData)legacyData)?.OrderCode?.CurrentPresentation ?? GetCompleteSourceOrderCode(itemProdcut.OrderCode, sourceXmlDocument);
                                // Without any presentation nothing is converted here and no
                                // removal event is queued; the later events and the save still
                                // run.
                                if (sourceOrderCodePresentation != null)
                                {
                                    // _origOrderCode may have just been replaced by
                                    // GetCompleteSourceOrderCode through the fallback above, so
                                    // the forced rules apply to that rebuilt order code.
                                    ForceRules(_origOrderCode);
                                    // Sets the target options marked for generic conversion to
                                    // their GenConvPresentation values before the source
                                    // presentation is applied.
                                    AdaptOrderCode(targetBusiness, itemsToUpdate);
                                    bool conversionIsSuccessfull = UpdateTargetOrdercode(sourceOrderCodePresentation, sourceXmlDocument, (Core.Model.OC.OrderCode)targetBusiness.Ordercode, out infoText);
                                    // Passing true copies the operating values of ELAB part "08"
                                    // as well as its access states.
                                    SetOperatingValuesELAB(targetBusiness.Ordercode, _origOrderCode, true);
                                    if (conversionIsSuccessfull)
                                    {
                                        genericConverterHelper.SyncProduct(legacyData.Data, targetBusiness, out hasChanged);

                                        AddInfoText(item, souvenirBag, _translateService, infoText);

                                    }
                                    else
                                    {                                                                    
                                        // When UpdateTargetOrdercode reports failure, the position
                                        // is removed and nothing is saved.
                                        souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                                        {
                                            eventType = AbstractProjectItemConverter.ConversionEventType.Removed,
                                            id = item.Id,
                                            title = ((IProductItem)item).Title,
                                            originalOrdercode = origOrderCodeForBasket,
                                            convertedOrdercode = _translateService.Translate("conversion not possible, position will be removed"),
                                            message = "error"
                                            
                                        });

                                        return;

                                    }
                                }
                            }
                            else if (origSerie.Equals("DATA_ADAPT_ONLY"))
                            {
                                // A non-generic legacy order code replaces the target's order code
                                // wholesale, then FinalTuning adjusts the product.
                                if (!legacyData.OrderCode.Serie.StartsWith("<"))
                                {
                                    targetBusiness.Ordercode = legacyData.OrderCode;
                                    genericConverterHelper.FinalTuning(targetBusiness);
                                }
                                else
                                {
                                    // For a generic legacy code the stored presentation is
                                    // replayed onto the target. Its note is skipped only for
                                    // LVC-Vari-2014 when that series is valid in the current
                                    // market area.
                                    string infoTextData = string.Empty;
                                    UpdateTargetOrdercode(((AbstractProductData)legacyData).OrderCode.CurrentPresentation, sourceXmlDocument, (Core.Model.OC.OrderCode)targetBusiness.Ordercode, out infoTextData);
                                    if (!serie.Equals("LVC-Vari-2014") || !IsValidForMarketArea(serie, serieAlias))
                                    {
                                        AddInfoText(item, souvenirBag, _translateService, infoTextData);
                                    }
                                }

                                // Both DATA_ADAPT_ONLY branches end with the same data sync, which
                                // may set hasChanged.
                                genericConverterHelper.SyncProduct(legacyData.Data, targetBusiness, out hasChanged);
                            }

                            // The selection-strategy notice is raised only when the sync changed
                            // data and the serie alias stayed the same.
                            if (hasChanged && ((AbstractProductData)legacyData).OrderCode?.SerieAlias == targetBusiness.Ordercode.SerieAlias)
                            {
                                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                                {
                                    eventType = AbstractProjectItemConverter.ConversionEventType.Information, // Information
                                    id = item.Id,
                                    title = ((IProductItem)item).Title,
                                    originalOrdercode = origOrderCodeForBasket,
                                    convertedOrdercode = _translateService.Translate("Selection strategy changed. Please check."),
                                    message = string.Empty
                                });
                            }

                            var targetOrderCode = targetBusiness.Ordercode;
                            // Reports the old and new order codes whenever the converted
                            // presentation differs from the text saved before conversion.
                            if (origOrderCodeForBasket != targetOrderCode.CurrentPresentation)
                            {
                                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                                {
                                    eventType = AbstractProjectItemConverter.ConversionEventType.Information,
                                    id = item.Id,
                                    title = ((IProductItem)item).Title,
                                    originalOrdercode = origOrderCodeForBasket,
                                    convertedOrdercode = targetOrderCode.CurrentPresentation,
                                    message = string.Empty
                                });
                            }

                            // Under unit tests only the id is copied back and nothing is written
                            // through the project service.
                            if (ConverterBase.IsRunningUnitTest)
                            {
                                legacyData.Id = targetBusiness.Data.Id;
                            }
                            else
                            {
                                // Rebuilds the product data from the target's data and keeps the
                                // position's id and quantity so the update replaces the existing
                                // entry.
                                var genericProductData = new GenericProductData(ProductFactory.GetProduct(targetBusiness.Data, CYSADEXSystemOfUnits.Si)) { Id = legacyData.Id, Quantity = legacyData.Quantity };
                                // If rebuilding the product changed the presentation, the target
                                // order code is forced back onto both the data and its business
                                // object.
                                if ((genericProductData.Business.Ordercode.CurrentPresentation != targetOrderCode.CurrentPresentation))
                                {
                                    genericProductData.OrderCode = targetBusiness.Ordercode;
                                    genericProductData.Business.Ordercode = targetBusiness.Ordercode;
                                }

                                // Accessory selections are taken from the source XML before
                                // saving, so they are stored together with the product.
                                ApplySubpositionTreatment(sourceXmlDocument, genericProductData, legacyData);
                                _projectService.UpdateData(genericProductData);

                                // If the stored data shows a presentation different from the
                                // target, the event that reported the target presentation for this
                                // item is swapped for one showing the stored presentation.
                                if (!string.IsNullOrEmpty(targetOrderCode.CurrentPresentation) && targetOrderCode.CurrentPresentation != genericProductData.OrderCodePresentation)
                                {
                                    
                                    var eventType = new AbstractProjectItemConverter.ConversionEvent
                                    {
                                        eventType = AbstractProjectItemConverter.ConversionEventType.Information,
                                        id = item.Id,
                                        title = ((IProductItem)item).Title,
                                        originalOrdercode = origOrderCodeForBasket,
                                        convertedOrdercode = genericProductData.OrderCode.CurrentPresentation,
                                        message = string.Empty
                                    };

                                    // Matches events for this item whose converted order code
                                    // equals the target presentation, i.e. the one queued when the
                                    // order codes differed.
                                    Predicate<AbstractProjectItemConverter.ConversionEvent> predicate = conversionitem => conversionitem.id == item.Id && conversionitem.convertedOrdercode == targetOrderCode.CurrentPresentation;                                    
                                    souvenirBag.AddOrReplace(predicate, eventType);
                                }

                            }

                        }
                        else
                        {
                            // A product not valid for the current market area is reported as
                            // Removed and is not saved.
                            AddMessageToSouvenirBag(item, souvenirBag, _translateService, origOrderCodeForBasket, _translateService.Translate("Product no more available in the market area, position will be removed"), string.Empty);

                        }
                    }
                    catch (Exception e)
                    {
                        // Every conversion failure is logged, then reported as a removal with a
                        // message chosen from the exception.
                        Log.Error(e);
                        var message = "Creation of the product data failed, position will be removed";
                        var typeConversion = "error";


                        // The HResult selects the message: one code uses a fixed "conversion not
                        // possible" text as "error", another forwards the exception text as a
                        // "confirm" entry, and any other code forwards the exception text as
                        // "error".
                        switch (e.HResult)
                        { 
                            case -2147024809: // Version
                                message = "conversion not possible, position will be removed";
                                break;
                            case -2146233088: // Converter SouvenirbagMessage
                                typeConversion = "confirm";
                                message = e.Message?.ToString();
                                break;
                            default:
                                message = e.Message?.ToString();
                                break;                        
                        }

                        AddMessageToSouvenirBag(item, souvenirBag, _translateService, origOrderCodeForBasket, message, typeConversion);                    

                    }

                }
                else
                {

                    // Legacy data that cannot be read from the XML ends in a Removed event.
                    AddMessageToSouvenirBag(item, souvenirBag, _translateService, origOrderCodeForBasket, _translateService.Translate("Creation of the product data failed, position will be removed"), "error");                    

                    return;
                }

            }
            else
            {
                // Positions saved with the current or a newer version only get their accessory
                // subpositions reapplied from the XML.
                try
                {
                    var foundData = _projectService.GetDataById<IProductData>(item.Id);

                    // Uses the serie of the stored data's original order code; missing stored data
                    // throws, and the catch reports a removal.
                    if (new GenericConverterHelper().TryReadDataFromXml(sourceXmlDocument, out GenericProductData data, ((IOrderCode)foundData.Code.OriginalOrderCode).Serie))
                    {
                        // Source and target are the same object here because no conversion took
                        // place.
                        ApplySubpositionTreatment(sourceXmlDocument, data, data);
                    }
                }
                catch
                {
                    // Any failure in this branch is reported as a removal of the position.
                    AddMessageToSouvenirBag(item, souvenirBag, _translateService, origOrderCodeForBasket, _translateService.Translate("Creation of the product or subposition data failed, position will be removed"), "error");                    
                }
            }
        }

        /// <summary>
        /// Queues an Information event only for non-empty text; the originalOrdercode slot carries
        /// the translated "Important note" heading, and the note itself is translated as well.
        /// </summary>
        private static void AddInfoText(IItem item, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag, ITranslatingService translateService, string infoText)
        {
            if (!string.IsNullOrEmpty(infoText))
            {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = AbstractProjectItemConverter.ConversionEventType.Information,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = translateService.Translate("Important note"),
                    convertedOrdercode = translateService.Translate(infoText),
                    message = string.Empty
                });

            }
        }

        /// <summary>
        /// Always queues a Removed event; converterText is translated, while message, such as
        /// "error" or "confirm", is stored untranslated.
        /// </summary>
        private static void AddMessageToSouvenirBag(IItem item, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag, ITranslatingService translateService, string origOrderCodeForBasket, string converterText, string message)
        {
            souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
            {
                eventType = AbstractProjectItemConverter.ConversionEventType.Removed,
                id = item.Id,
                title = ((IProductItem)item).Title,
                originalOrdercode = origOrderCodeForBasket,
                convertedOrdercode = translateService.Translate(converterText),
                message = message
            });
        }

        /// <summary>
        /// Expands Airtransfer presentations so helpers can match them by full series name. For
        /// serie "FK-EU-Transfer-2014", a presentation "FK-EU-100" becomes "FK-EU-AirTransfer-100".
        /// Replace changes every occurrence of the prefix, and other series return the presentation
        /// unchanged.
        /// </summary>
        private string OCPresentation(IOrderCode orderCode)
        {
            string legacyData = string.Empty;
            switch (orderCode.Serie)
            {
                case "FK-EU-Transfer-2014":
                case "<2.12.0FK-EUAirGen":
                    legacyData = orderCode.CurrentPresentation.Replace("FK-EU", "FK-EU-AirTransfer");
                    break;
                case "FKS-EU-Airtransfer-2014":
                    legacyData = orderCode.CurrentPresentation.Replace("FKS-EU", "FKS-EU-AirTransfer");
                    break;
                case "FKRS-EU-AirTran-2014":
                case "<2.11.1FKRS-EUAirGen":
                    legacyData = orderCode.CurrentPresentation.Replace("FKRS-EU", "FKRS-EU-Airtransfer");
                    break;
                default:
                    legacyData = orderCode.CurrentPresentation;
                    break;
            }
            return legacyData;
        }

        /// <summary>
        /// Fills an empty itemsToUpdate with every relevant option whose current signature has a
        /// GenConvPresentation. It then selects that value on each listed option. Every signature
        /// with a GenConvPresentation in the same part's relevant options is made visible, so the
        /// values replayed next can be chosen.
        /// </summary>
        private static void AdaptOrderCode(Product targetBusiness, List<Tuple<string, string, ISignature>> itemsToUpdate)
        {
            // A list passed in with entries is used as given, and the caller's list is filled in
            // place when it is empty.
            if (itemsToUpdate.Count == 0)
            {
                foreach (var orderCodePart in targetBusiness.Ordercode.GetParts().Where(p => p.GenConvRelevant))
                {
                    foreach (var orderCodeOption in orderCodePart.GetOptions().Where(o => o.GenConvRelevant))
                    {
                        if (!string.IsNullOrEmpty(orderCodeOption.CurrentSignature.GenConvPresentation))
                        {
                            itemsToUpdate.Add(new Tuple<string, string, ISignature>(orderCodePart.Key, orderCodeOption.Key, orderCodeOption.CurrentSignature));
                        }
                    }
                }
            }

            foreach (var itemTuple in itemsToUpdate)
            {
                var targetOption = targetBusiness.Ordercode.GetPart(itemTuple.Item1).GetOption(itemTuple.Item2);
                targetOption.SetCurrent(itemTuple.Item3.GenConvPresentation);

                foreach (var orderCodeOption in targetBusiness.Ordercode.GetPart(itemTuple.Item1).GetOptions().Where(o => o.GenConvRelevant))
                {
                    foreach (var orderCodeSignature in orderCodeOption.GetSignatures().Where(s => !string.IsNullOrEmpty(s.GenConvPresentation)))
                    {
                        var optionTarget = targetBusiness.Ordercode.GetPart(itemTuple.Item1).GetOption(orderCodeOption.Key);
                        ((Core.Model.OC.Signature)optionTarget.GetSignature(orderCodeSignature.SignaturKey)).SetState(AccessStateSignature.visible);
                    }
                }
            }
        }

        /// <summary>
        /// Copies each current selection of oldOC into the option with the same part and option
        /// keys in targetOC. It copies only when the target signature is in normal state or the key
        /// is DYNAMIC. DYNAMIC copies the value, an equal presentation forces the option's rules,
        /// and otherwise the signature key is selected.
        /// </summary>
        private static void AdaptOrderCode(IOrderCode targetOC, IOrderCode oldOC, out string infoText)
        {
            infoText = string.Empty;
            foreach (var orderCodePart in oldOC.GetParts())
            {
                foreach (var orderCodeOption in orderCodePart.GetOptions())
                {
                    // The target is expected to have every part and option key the old order code
                    // has.
                    var targetOption = targetOC.GetPart(orderCodePart.Key).GetOption(orderCodeOption.Key);
                    var signatureOld = oldOC.GetPart(orderCodePart.Key).GetOption(orderCodeOption.Key).CurrentSignature;
                    var signatureOldKey = signatureOld?.SignaturKey;

                    // signatureOldKey is null when the old option has no current signature; such
                    // an option is not copied.
                    if (signatureOld != null && (targetOption.GetSignature(signatureOldKey)?.State == AccessStateSignature.normal || signatureOldKey == "DYNAMIC"))
                    {
                        if (signatureOld.SignaturKey == "DYNAMIC")
                        {
                            targetOption.SetCurrentSignatureValue(signatureOld.Presentation);
                        }
                        else if (targetOption.CurrentPresentation == signatureOld.Presentation)
                        {
                            (targetOption as CYSADEX.Core.Model.IOC.ISegmentView).ForceRules(true);
                        }
                        else
                        {
                            targetOption.SetCurrent(signatureOldKey);
                        }
                    }

                    // A GenConvPresentation of "CONVERTERTEXT:Check filter" yields infoText "Check
                    // filter"; a later option with such text overwrites an earlier one, so only
                    // the last note survives.
                    if (signatureOld != null && signatureOld.GenConvPresentation != null && signatureOld.GenConvPresentation.StartsWith("CONVERTERTEXT:"))
                    {
                        infoText = signatureOld.GenConvPresentation.Replace("CONVERTERTEXT:", string.Empty);
                    }
                }
            }
        }


        /// <summary>
        /// Only for targets whose presentation contains "ELAB". It copies the access state of part
        /// "08" and of each of its options from the old order code, and with setValues true also
        /// the current signature values.
        /// </summary>
        private void SetOperatingValuesELAB(IOrderCode targetOC, IOrderCode oldOC, bool setValues = false)
        {
            if (targetOC.CurrentPresentation.Contains("ELAB"))
            {
                var operatingOldPart = oldOC.GetPart("08");
                var operatingTargetPart = targetOC.GetPart("08");

                operatingTargetPart.SetState(operatingOldPart.AccessState);

                foreach (var item in operatingOldPart.GetOptions())
                {
                    if (setValues)
                    {
                        // Values are copied only for options the target part has; a missing option
                        // is passed over here.
                        operatingTargetPart.GetOption(item.Key)?.SetCurrentSignatureValue(item.CurrentSignature?.Presentation);
                    }
                    operatingTargetPart.GetOption(item.Key).SetState(item.AccessState);
                }
            }
        }

        /// <summary>
        /// Reads the version the position was saved with. The first source is the first "Assembly"
        /// attribute on a direct child of the OC element, whose comma-separated "Version=" token is
        /// returned. If that gives nothing, the text of _State/_Version is used, and an empty
        /// string results when neither exists.
        /// </summary>
        protected override string GetOcVersion(XDocument sourceXmlDocument)
        {
            var ocElement = GetOCElement(sourceXmlDocument);
            if (ocElement == null)
                return string.Empty;

            string version = string.Empty;
            foreach (var attribute in ocElement.Elements().Attributes())
            {
                if (attribute.Name.LocalName == "Assembly")
                {
                    var values = attribute.Value.Split(',');
                    foreach (var value in values)
                    {
                        if (value.TrimStart().StartsWith("Version="))
                        {
                            version = value.Replace("Version=", string.Empty);
                            break;
                        }
                    }

                    // Only the first Assembly attribute is examined, even when it has no Version
                    // token.
                    break;
                }
            }

            if (!string.IsNullOrEmpty(version))
            {
                return version;
            }

            // Fallback to the state element's _Version value when the Assembly attribute gave no
            // version.
            var element =  GetSubElementByName(ocElement, "_State");
            if (element == null)
                return string.Empty;

            var elementServie = GetSubElementByName(element, "_Version");
            if (elementServie == null)
                return string.Empty;

            if (!string.IsNullOrEmpty(elementServie.Value))
                return elementServie.Value;

            return string.Empty;
        }

        /// <summary>
        /// Rebuilds the source order code when legacy data has none. It rewrites the _Serie element
        /// of the passed XML to the original serie, loads the product data from that XML, and
        /// stores a target order code carrying the old selections in _origOrderCode. It returns the
        /// loaded data's unmodified presentation, or null when loading failed.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();

            {
                var origSerie = string.Empty;
                var syntaxParser = new SyntaxParser();
                
                {
                    var ocElement = GetOCElement(sourceXmlDocument);
                    if (ocElement != null)
                    {
                        var elementState = GetSubElementByName(ocElement, "_State");
                        if (elementState != null)
                        {
                            var elementSerie = GetSubElementByName(elementState, "_Serie");
                            // The out value becomes the mode; TAKE_ORIGINAL leaves both the XML
                            // and _origOrderCode unchanged.
                            ConvertProjectItemService.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origSerie);
                            if (!origSerie.Equals("TAKE_ORIGINAL"))
                            {
                                // The caller's XDocument is changed in place, so the following
                                // Load and the later UpdateTargetOrdercode on the same document
                                // see the rewritten serie.
                                elementSerie.SetValue(origSerie);
                            }
                        }
                    }
                }

                GenericProductData sourceData = null;
                try
                {
                    // A load failure is swallowed; sourceData stays null and the method then
                    // returns null.
                    sourceData = projectService.Load<GenericProductData>(sourceXmlDocument);
                }
                catch (Exception)
                {                   
                }

                if (!origSerie.Equals("TAKE_ORIGINAL"))
                {
                    var targetOrderCode = OCService.GetInstance().GetOrdercode(origSerie);
                    // Old selections are taken over into the order code for the original serie,
                    // and a null order code is passed when loading failed.
                    TakeOnOldOrdercode(targetOrderCode, ((AbstractProductData)sourceData)?.OrderCode);
                    _origOrderCode = targetOrderCode;
                }

                return ((AbstractProductData)sourceData)?.OrderCode.CurrentPresentationUnmodified;

            }
        }

        /// <summary>
        /// This overload does nothing; the three-argument overload above holds the whole
        /// conversion.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {

        }

        /// <summary>
        /// Two series are valid everywhere, LVC-Vari-2014 only for a fixed list of ISO country
        /// codes, and any other series is checked by the base class after "LOEV" in the alias is
        /// replaced by "LØV".
        /// </summary>
        protected override bool IsValidForMarketArea(string ocSerie, string serieAlias)
        {
            if (new string[] { "VSD50_ES-2014", "FK-EU-2014" }.Contains(ocSerie))
            {
                return true;
            }
            else if (new string[] { "LVC-Vari-2014" }.Contains(ocSerie))
            {
                string country = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Iso2LetterCode;
                return new string[] { "NO", "AL", "AT", "BA", "BG", "CZ", "HR", "HU", "MK", "RO", "SI", "SK", "SP" }.Contains(country);
            }
            else
            {
                serieAlias = serieAlias.Replace("LOEV", "LØV");
                return base.IsValidForMarketArea(ocSerie, serieAlias);
            }
        }

        /// <summary>
        /// Builds a selection for the accessory under the fixed product id with a quantity factor;
        /// the order code's presentation and state come from the given order code.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            return new AccessorySelectionData
            {
                Id = Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = OCService.GetInstance().GetState(ordercode),
                QuantityFactor = quantityFactor
            };
        }

        /// <summary>
        /// Reapplies the silencer or filter accessory stored under the root's _Data element to the
        /// target product. A silencer group takes precedence; the filter treatment runs only for
        /// serie id 1228. Any exception is logged and swallowed, so the position is still saved
        /// without the accessory.
        /// </summary>
        private void ApplySubpositionTreatment(XDocument sourceXmlDocument, GenericProductData target, GenericProductData sourceData)
        {
            try
            {
                var dataElement = GetSubElementByName(sourceXmlDocument.Root, "_Data");
                if (dataElement != null && dataElement.HasElements)
                {
                    var targetId = target.Business.Ordercode.SerieId;
                    var accessories = ProductFactory.GetAccessoryDefinitions(targetId);

                    // SingleOrDefault on the dictionary gives a default pair with Guid.Empty as
                    // key when no group has the title; more than one match throws and ends in the
                    // log.
                    var accessoryGroupSilencer = accessories.SingleOrDefault(d => d.Value.Title == "Silencer");
                    var accessoryGroupFilter = accessories.SingleOrDefault(d => d.Value.Title == "Filter");

                    AccessorySelectionData accessorySelectionData = null;
                    XElement accessorySelectionDataElement = GetSubElementByName(dataElement, "AccessorySelection");
                    if (accessoryGroupSilencer.Key != Guid.Empty)
                    {
                        new ListFilterSimpleSilencers(((AbstractProductData)sourceData).OrderCode, accessoryGroupSilencer.Value, target.Business.ListFilterData);
                        // BuildAccessoryData never returns null; with no stored selection it
                        // returns an empty object with SerieId 0 and a null Ordercode.
                        var selectedAccessory = BuildAccessoryData(accessorySelectionDataElement);
                        var silencerGroup = ProductFactory.GetAccessoryData(((AbstractProductData)sourceData).OrderCode, target.Business).Groups.Single(g => g.GroupId == accessoryGroupSilencer.Key);
                        string silencerPart1 = string.Empty;
                        IOrderCode accessoryOrderCode = null;

                        // For an order code such as "CA0250-X/300x900", the part before '-' gives
                        // "CA0250", the size "300" goes to option 01 and the length "900" to
                        // option 03. Stripping CA or CS and leading zeros gives diameter "250" for
                        // option 04.
                        if (selectedAccessory != null && new int[] { 1299, 1300 }.Contains(selectedAccessory.SerieId)) //CS/CSH 
                        {
                            accessoryOrderCode = OCService.GetInstance().GetOrdercode("CA-2014_CZ");

                            var pos = selectedAccessory.Ordercode.Split('/');
                            silencerPart1 = pos.First().Split('-').First();

                            var diameter = string.Empty;
                            var sd2 = pos[1].Split('x')[0];
                            var length = string.Empty;
                            length = pos[1].Split('x')[1];                            
                            diameter = silencerPart1.Replace("CA", "").Replace("CS", "").TrimStart('0');

                            accessoryOrderCode.GetPart("02").GetOption("01").SetCurrent(sd2);
                            accessoryOrderCode.GetPart("02").GetOption("03").SetCurrent(length);
                            accessoryOrderCode.GetPart("02").GetOption("04").SetCurrent(diameter);
   
                            // Both checks write option 03 of part 01, so D2 wins when the target
                            // has both FL and D2.
                            if (target.Business.Ordercode.GetPart("01").GetOption("03")?.CurrentSignature.SignaturKey == "FL")
                            {
                                accessoryOrderCode.GetPart("01").GetOption("03").SetCurrent("FL");
                            }

                            if (target.Business.Ordercode.GetPart("03")?.GetOption("01").CurrentSignature.SignaturKey == "D2")
                            {
                                accessoryOrderCode.GetPart("01").GetOption("03").SetCurrent("D2");
                            }

                            // The built order code must be the prefix of exactly one silencer
                            // accessory; its name and full order code then replace the values
                            // parsed from the XML.
                            var matchedAccessory = silencerGroup.Accessories.Single(a => a.Ordercode != null && a.Ordercode.OrderCodeAsString.StartsWith(accessoryOrderCode.CurrentPresentation));
                            silencerPart1 = matchedAccessory.Name;
                            selectedAccessory.Ordercode = matchedAccessory.Ordercode.OrderCodeAsString;
                        }
                        else
                        {
                            accessoryOrderCode = OCService.GetInstance().GetOrdercode(selectedAccessory.SerieId);
                            var pos = selectedAccessory.Ordercode.Split('/');

                            // For an order code such as "CA0250-1/AS" the name becomes
                            // "CA0250-AS"; any other second segment keeps only "CA0250".
                            if (new[] { "AS", "D2" }.Contains(pos[1]))
                            {
                                silencerPart1 = string.Format("{0}-{1}", pos.First().Split('-').First(), pos[1]);
                            }
                            else
                            {
                                silencerPart1 = pos.First().Split('-').First();
                            }
                        }
                           
                        // The _Data element is copied into a separate document so the
                        // ListFilterData search is limited to it.
                        XDocument doc = new XDocument(new XElement(dataElement));
                        var filterString = GetFirstStringValue(doc, new[] { "ListFilterData" });
                        var filter = target.GetAccessoryData().GetGroup("Silencer");
                        if (filterString != null)
                        {
                            // The check keeps an ALLOWED_SERIES entry that already names
                            // CA-2014_CZ from being rewritten a second time into CA-2014_CZ_CZ.
                            if (!filterString.Contains("ALLOWED_SERIES=CA-2014_CZ"))
                            {
                                filterString = filterString.Replace("ALLOWED_SERIES=CA-2014", "ALLOWED_SERIES=CA-2014_CZ");
                            }

                            filterString = filterString.Replace("CS-2014", "CA-2014_CZ").Replace("CAH-2014", "CA-2014_CZ").TrimStart(';');
                            // The rewritten filter must be set before the accessory lookup below,
                            // which reads the silencer group of the target.
                            target.Business.ListFilterData = filterString; // Wichtig: nicht THIS.ListFilterData verwenden, da eine neue Ordercode-Instanz erstellt wird.
                            // Exactly one accessory must match both the name and the order-code
                            // prefix, otherwise Single throws and the error is only logged.
                            var accessory = filter.Accessories.Single(a => a.Name == silencerPart1 && a.Ordercode.OrderCodeAsString.StartsWith(selectedAccessory.Ordercode));
                            accessorySelectionData = CreateAccessorySelectionData(silencerGroup.GroupId, accessory.Id, accessory.Ordercode.OriginalOrderCode as IOrderCode, 1);
                            target.Business.AddOrUpdateAccessory(accessorySelectionData);
                        }
                    }
                    else if (accessoryGroupFilter.Key != Guid.Empty && targetId == 1228)
                    {
                        // Element path walked by GetSubElementRecursive; that method empties the
                        // list while walking it.
                        var koordinates = new List<string>() { "KeyValuePairs", "KeyValuePairOfguidAccessorySelectionData1_SfTx_P4h", "value", "OrdercodeState", "_leafStates", "_items" };

                        // Takes the first _Presentation value under the _items child whose text
                        // contains "Depth"; null when any step of the path is missing.
                        var filterLength = GetSubElementRecursive(koordinates, accessorySelectionDataElement)
                            ?.Elements()
                            .Where(x => x.Value.Contains("Depth"))
                            .Elements()
                            .Where(y => y.Name.LocalName == "_Presentation")
                            .FirstOrDefault()?.Value;

                        var signatureFilterLength = target.Business.Ordercode.GetPart("01").GetOption("06");

                        // Only the listed depth values set option 06 of part 01; any other value,
                        // including null, leaves it as it is.
                        switch (filterLength)
                        {
                            case "78":
                                signatureFilterLength.SetCurrentSignatureValue("FT");
                                break;
                            case "91":
                                signatureFilterLength.SetCurrentSignatureValue("G");
                                break;
                            case "150":
                                signatureFilterLength.SetCurrentSignatureValue("FTL");
                                break;

                            default:
                                break;
                        }

                        var filterGroup = ProductFactory.GetAccessoryData(target.Business.Ordercode, target.Business).Groups.Single(g => g.GroupId == accessoryGroupFilter.Key);

                        
                        var selectedAccessory = BuildAccessoryData(accessorySelectionDataElement);

                        // A selection parsed with an empty id is skipped, so no filter accessory
                        // is added.
                        if (selectedAccessory != null && selectedAccessory.Id != Guid.Empty)
                        {
                            
                            var accessory = filterGroup.Accessories.Single(a => a.Ordercode != null && a.Ordercode.OrderCodeAsString.StartsWith(selectedAccessory.Ordercode));
                            accessorySelectionData = CreateAccessorySelectionData(filterGroup.GroupId, accessory.Id, accessory.Ordercode.OriginalOrderCode as IOrderCode, 1);
                            target.Business.AddOrUpdateAccessory(accessorySelectionData);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Accessory failures are only logged; the caller goes on to save the product
                // without the accessory.
                Log.Error(ex);
            };
        }

        /// <summary>
        /// Reads the first KeyValuePairs/KeyValuePairOfguidAccessorySelectionData1_SfTx_P4h/value
        /// entry of the XML into a new selection. Missing or empty levels return the empty object.
        /// Once the value element is present, a missing child or malformed text makes the parse
        /// throw.
        /// </summary>
        private AccessorySelectionData BuildAccessoryData(XElement accessorySelectionDataElement)
        {
            var accessorySelectionData = new AccessorySelectionData();
            if (accessorySelectionDataElement != null && accessorySelectionDataElement.HasElements)
            {
                var legacyDataKeyvaluePairElement = GetSubElementByName(accessorySelectionDataElement, "KeyValuePairs");
                if (legacyDataKeyvaluePairElement != null && legacyDataKeyvaluePairElement.HasElements)
                {
                    var legacyDataKeyvaluePairElement1 = GetSubElementByName(legacyDataKeyvaluePairElement, "KeyValuePairOfguidAccessorySelectionData1_SfTx_P4h");
                    if (legacyDataKeyvaluePairElement1 != null && legacyDataKeyvaluePairElement1.HasElements)
                    {
                        var valueELement = GetSubElementByName(legacyDataKeyvaluePairElement1, "value");
                        if (valueELement != null && valueELement.HasElements)
                        {
                            var valueGroupId = GetSubElementByName(valueELement, "AccessoryGroupId");
                            var valueAccessoryId = GetSubElementByName(valueELement, "AccessoryId");
                            var valueId = GetSubElementByName(valueELement, "Id");
                            var valueOrdercode = GetSubElementByName(valueELement, "Ordercode");
                            var valueOrdercodeState = GetSubElementByName(valueELement, "OrdercodeState");
                            var valueQuantityFactor = GetSubElementByName(valueELement, "QuantityFactor");
                            var valueSerieId = GetSubElementByName(valueELement, "SerieId");

                            accessorySelectionData.AccessoryGroupId = Guid.Parse(valueGroupId.Value);
                            accessorySelectionData.AccessoryId = Guid.Parse(valueAccessoryId.Value);
                            accessorySelectionData.Id = Guid.Parse(valueId.Value);
                            accessorySelectionData.Ordercode = valueOrdercode.Value;
                            accessorySelectionData.QuantityFactor = Int32.Parse(valueQuantityFactor.Value);
                            accessorySelectionData.SerieId = Int32.Parse(valueSerieId.Value);
                        }
                    }
                }
            }
            return accessorySelectionData;
        }

        /// <summary>
        /// Walks the given element names one level at a time, removing each name from the caller's
        /// list as it goes. For keys [A, B] it finds A under the current element, then B under A.
        /// It returns null as soon as an element is null or has no children.
        /// </summary>
        private XElement GetSubElementRecursive(List<string> currentElementKeys, XElement currentXElement)
        {
            XElement xElement = null;
            XElement subElement = null;

            if (currentXElement != null && currentXElement.HasElements)
            {
                subElement = GetSubElementByName(currentXElement, currentElementKeys.First());
                currentElementKeys.Remove(currentElementKeys.First());
                if (currentElementKeys.Count > 0)
                {
                    xElement = GetSubElementRecursive(currentElementKeys, subElement);
                }
                else
                {
                    xElement = subElement;
                }
            }
            return xElement;
        }

        /// <summary>
        /// Forces rules on every generic-conversion-relevant option that has a signature whose
        /// GenConvPresentation is "FORCERULES"; it is called once per such signature.
        /// </summary>
        private void ForceRules(IOrderCode currentOrderCode)
        { 
            foreach (var orderCodePart in currentOrderCode.GetParts().Where(x => x.GenConvRelevant))
            {
                foreach (var orderCodeOption in orderCodePart.GetOptions().Where(x => x.GenConvRelevant))
                {
                    foreach (var optionSignature in orderCodeOption.GetSignatures().Where(x => x.GenConvPresentation == "FORCERULES"))
                    {
                        ((CYSADEX.Core.Model.IOC.ISegmentView)orderCodeOption).ForceRules(true);
                    }
                }

            }
        }

    }
}
