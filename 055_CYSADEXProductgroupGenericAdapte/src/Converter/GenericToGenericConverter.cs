/*
 * Converts one generic-adapter product item from a saved project XML into the current product
 * model, and records what changed as ConversionEvent entries in the caller's souvenir bag.
 * ConvertProjectItem reads the order-code version from the XML and compares it with the running
 * environment version. For older or unversioned files it picks a serie marker through
 * GetOrigSerie, rebuilds a target product and adapts its order code from the original one. It then
 * syncs the product data and writes it back through the project service; newer files only get
 * their accessory subpositions re-checked. The inherited _origOrderCode field carries the original
 * order code between the helper methods, so it is reset and reassigned for each item before any
 * helper reads it.
 */
using CommonServiceLocator;
using DevExpress.Drawing;
using DevExpress.Utils.Extensions;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Common;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using Tools;
using Tools.Interchange;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using static CYSADEX.Core.Converter.ProjectConverter.ConverterBase;
using CYSADEX.Productgroup.GenericAdapter.Data;

using GenericProduct = CYSADEX.Business.Product.Objects.Product;
using System.Security.Cryptography;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;
using Signature = CYSADEX.Core.Model.OC.Signature;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Specialises the legacy converter base for generic-adapter series; the only state it adds is
    /// the helper registered in the constructor, while ConverterHelpers, _origOrderCode,
    /// ProductFactory and the GetOrigSerie and GetSubElementByName helpers come from the base.
    /// </summary>
    public class GenericToGenericConverter : LegacyToGenericConverterBase
    {
        /// <summary>
        /// One logger keyed by the full type name is shared by every instance, and every handled
        /// conversion failure is written to it before it becomes a user event.
        /// </summary>
        static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(GenericToGenericConverter).FullName);
        /// <summary>
        /// Short prefix in the ENTER/EXIT and step debug lines of CreateAndSetConvertedSubposition,
        /// which also add the method name found by reflection.
        /// </summary>
        static readonly string LogTypeName = "GenericToGenericConverter";

        /// <summary>
        /// Construtor for the GenericToGenericConverter
        /// </summary>
        public GenericToGenericConverter() : base()
        {
            // Appended after whatever the base constructor already registered; GetTargetSerieId
            // walks ConverterHelpers in list order and stops at the first match, so this helper is
            // consulted after any earlier entries.
            ConverterHelpers.Add(new GenericConverterHelper());
        }

        /// <summary>
        /// Maps a source order code to the id of the serie it should be converted to, by asking
        /// each registered helper in turn for a serie name.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            // -1 is the "no target found" result; ConvertProjectItem then falls back to the serie
            // id already stored in the product data.
            var tarSerieId = -1;

            foreach (var helper in ConverterHelpers)
            {
                // A helper that answers SILENT_DISCONTINUED does not end the search: the loop goes
                // on to the next helper, and if none gives another name the method returns -1.
                if (helper.TryGetSerieNameBySerie(sourceOrdercode, out var serName) && !serName.Equals("SILENT_DISCONTINUED"))
                {
                    tarSerieId = GetSerieIdBySerie(serName);
                    break;
                }
            }

            // Returns the id of the first usable serie name, or -1 when the helper list is empty
            // or no helper knew the order code.
            return tarSerieId ;
        }

        /// <summary>
        /// Collects the generic-adapter series matching an alias and maps each to the Version of
        /// its single valid order code; series with no valid order code, or that fail the
        /// market-area check below, are left out, so the result may be empty.
        /// </summary>
        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            var dictSerieSerieVersion = new Dictionary<SerieLegacy, string>();

            var serieRepo = ServiceLocator.Current.GetInstance<ISerieRepository>();
            // Series must match the alias, have a product type containing GENERIC_ADAPTER and not
            // be web-only; the order-code lookup per serie then adds the Valid flag.
            var whereSerieCondition = new AndCondition(
                new LikeCondition(SerieLegacy.Column.Serie, serieAlias, LikePlaceholder.Both),
                new NotNullCondition(SerieLegacy.Column.ProductType),
                new LikeCondition(SerieLegacy.Column.ProductType, "GENERIC_ADAPTER", LikePlaceholder.Both),
                new EqualCondition(SerieLegacy.Column.OnlyWeb, false));

            foreach (var serieItem in serieRepo.Where(whereSerieCondition))
            {
                try
                {
                    var ocRepo = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();

                    var whereOCCondition = new AndCondition(
                            new EqualCondition(OrderCodeLegacy.Column.SerieID, serieItem.SerieID),
                            new EqualCondition(OrderCodeLegacy.Column.Valid, true)
                            );

                    // Marker series whose text starts with "<" and ends with "Gen", such as
                    // "<2.9.0FKSSPGen", are taken without the market-area check; every other serie
                    // also needs a matching node description in the current market area.
                    if (serieItem.SerieText.StartsWith("<") && serieItem.SerieText.EndsWith("Gen"))
                    {
                        // SingleOrDefault gives null when the serie has no valid order code, so it
                        // is skipped, and throws when there are several, which the catch below
                        // reports as a duplicated version.
                        var serAlias = (OrderCodeLegacy)ocRepo.Where(whereOCCondition).SingleOrDefault();
                        if (serAlias is not null)
                        {
                            dictSerieSerieVersion.Add(serieItem, serAlias.Version);
                        }
                    }
                    else
                    {
                        // The market area comes from the country object of the current unit
                        // settings, so the same alias can give different results per configured
                        // country.
                        var marketArea = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Marketarea4Country;
                        var nodeDescriptionRepo = ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>();
                        // Only node descriptions for the GENERIC_ADAPTER plug-in that are not
                        // test-only and whose Serie equals this serie's text exactly count as
                        // availability in the market area.
                        var listValidSeriesForMarketArea = nodeDescriptionRepo.GetAllByMarketArea(marketArea).Where(n => n.PlugInName == "GENERIC_ADAPTER" && !string.IsNullOrEmpty(n.Serie) && n.OnlyTest == false && n.Serie == serieItem.SerieText)
                            .Select(n => new Tuple<string, string>(n.Serie, n.Titel)).Distinct();

                        var serAlias = (OrderCodeLegacy)ocRepo.Where(whereOCCondition).SingleOrDefault();

                        // Both conditions are needed: a single valid order code for the version,
                        // and at least one node description for the market area.
                        if (serAlias is not null && listValidSeriesForMarketArea.ToList().Count > 0)
                        {
                            dictSerieSerieVersion.Add(serieItem, serAlias.Version);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Every exception in the loop body is rethrown with this message, including
                    // settings or repository failures, and the first one ends the whole lookup
                    // with no partial dictionary returned.
                    throw new Exception($"Duplicated Version of a serie alias {serieAlias}", ex);
                }
            }

            return dictSerieSerieVersion;
        }

        /// <summary>
        /// Converts one project item. It decides between full order-code conversion (file older
        /// than the environment, or unversioned) and subposition-only treatment, then branches on
        /// the serie marker. Results go to the project service, and messages go to souvenirBag as
        /// Error or Confirm events keyed by item id.
        /// </summary>
        protected override void ConvertProjectItem
                (
                    IItem item,
                    XDocument sourceXmlDocument,
                    List<ConversionEvent> souvenirBag
                )
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            var translateService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // The item is cast to IProductItem here and again in every event, so only product
            // items are expected.
            var sourceProductItem = (IProductItem)item;

            _origOrderCode = null;
            var origOrderCodeForBasket = ((IProductItem)item).OrderCode.Clone().ToString();
            var isUpdated = false;
            // The running environment version is the reference: only files written by an older
            // version go through the full conversion.
            var result = ServiceLocator.Current.GetInstance<IEnvironmentService>().Version;

            // An empty or unparseable version string leaves origVersion null, and null is treated
            // like an older file, so unversioned documents are always converted.
            Version.TryParse(GetOcVersion(sourceXmlDocument), out var origVersion);
            if (origVersion is null || origVersion.CompareTo(result) < 0)
            {
                var origSerie = string.Empty;
                var updatedSerieId = 0;

                // For these families the serie lookup key comes from the product data already
                // loaded in the project, not from the raw item string; "AF" also matches "AFG"
                // because StartsWith is used.
                if (new[] { "FKRS-EU", "FK-EU", "TSD", "AGS", "AF" }.Any(prefix => sourceProductItem.OrderCode.StartsWith(prefix)))
                {
                    var productData = (GenericProductData)projectService.GetDataById<IProductData>(item.Id);
                    if (productData is not null)
                    {
                        // Loaded order code is used when business creation succeeded or an order
                        // code exists; otherwise the item's own order code string is the lookup
                        // key.
                        if (!productData.BusinessCreationFailed || productData.OrderCode is not null)
                        {
                            var currentOCserie = string.Empty;
                            switch (productData.OrderCode.SerieAlias)
                            {
                                case "FKRS-EU-Airtransfer":
                                case "FKRS-EU":
                                case "FK-EU-Airtransfer":
                                case "FK-EU":
                                    currentOCserie = OCPresentation(productData.OrderCode);
                                    break;
                                case "TSD-RA":
                                    currentOCserie = productData.OrderCode.Serie;
                                    updatedSerieId = productData.OrderCode.SerieId;
                                    break;
                                case "TSD":
                                    currentOCserie = productData.OrderCode.CurrentPresentation;
                                    break;
                                case "AGS":
                                case "AFG":
                                case "AF":
                                    currentOCserie = productData.OrderCode.Serie;
                                    updatedSerieId = productData.OrderCode.SerieId;
                                    break;
                            }

                            origSerie = GetOrigSerie(currentOCserie);
                        }
                        else
                        {
                            // Business creation failed and no order code is loaded: the raw order
                            // code text from the item is used instead.
                            origSerie = GetOrigSerie(sourceProductItem.OrderCode);
                        }
                    }
                    else
                    {
                        // No product data for this id in the project service, so the raw order
                        // code string is used.
                        origSerie = GetOrigSerie(sourceProductItem.OrderCode);
                    }
                }
                else
                {
                    // Families outside the prefix list always resolve their marker from the item's
                    // raw order code.
                    origSerie = GetOrigSerie(sourceProductItem.OrderCode);
                }

                // TAKE_ORIGINAL returns before the XML is even read, so no event is recorded and
                // the project data stays exactly as loaded.
                if (origSerie.Equals("TAKE_ORIGINAL"))
                {
                    // do nothing, just take the foreing xml without any changes
                    return;
                }

                // This instance does the swap, sync and fine-tuning steps below; reading the XML
                // uses its own instance, with origSerie passed so the data is built against that
                // serie.
                var converterHelper = new GenericConverterHelper();
                if (new GenericConverterHelper().TryReadDataFromXml(sourceXmlDocument, out var data, origSerie))
                {
                    ConversionEvent itemCreatedEvent;
                    // A mismatched id is overwritten with the item id so UpdateData later replaces
                    // the right entry; the Error event only asks the user to save, and conversion
                    // goes on.
                    if (item.Id != data.Id)
                    {
                        data.Id = item.Id;

                        souvenirBag.Add(itemCreatedEvent = new ConversionEvent { eventType = ConversionEventType.Error, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = translateService.Translate("There is something wrong with the project file. Please save it before continue with the work"), message = string.Empty });
                    }

                    // Subproduct was migrated
                    if (data.AccessoryGroupId != Guid.Empty)
                    {
                        // Data carrying an accessory group id ends here, with no sync, no
                        // UpdateData and no further event.
                        return;
                    }

                    // A DISCONTINUED marker only records an Error event tagged "error"; the data
                    // is neither converted nor written back here.
                    if (origSerie.Equals("DISCONTINUED"))
                    {
                        // position wird entfernt
                        souvenirBag.Add(itemCreatedEvent = new ConversionEvent { eventType = ConversionEventType.Error, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = translateService.Translate("Product is already discontinued, position will be removed"), message = "error" });
                        return;
                    }

                    try
                    {
                        // From here on the original order code held in the data is shared state
                        // for CheckForFluorescentColourAndRemoveIfAvailable, ForceRules,
                        // AdaptOrderCode and SetOperatingValuesELAB.
                        _origOrderCode = (IOrderCode)data.Code.OriginalOrderCode;
                        CheckForFluorescentColourAndRemoveIfAvailable();
                        GenericProduct theProduct = null;

                        // Zero means the alias switch did not fix the serie, so the helpers are
                        // asked using the data's order code, air-transfer names included.
                        if (updatedSerieId == 0)
                        {
                            updatedSerieId = GetTargetSerieId(OCPresentation(data.OrderCode));
                        }

                        // -1 from GetTargetSerieId keeps the serie already stored in the data; the
                        // factory builds a fresh product, with default order code, for the chosen
                        // serie.
                        theProduct = ProductFactory.GetProduct(updatedSerieId == -1 ? data.SerieId : updatedSerieId) as GenericProduct;

                        var targetSerie = theProduct.Ordercode.Serie;
                        var targetSerieAlias = theProduct.Ordercode.SerieAlias;

                        // Version-downgrade case: the target order code has a version, keeps the
                        // original alias, and is older than the file's version, e.g. target 2.17.0
                        // against a file saved with 2.18.0.
                        if (theProduct.Ordercode.Version is not null)
                        {
                            if (theProduct.Ordercode.SerieAlias.Equals(_origOrderCode?.SerieAlias) && new Version(theProduct.Ordercode.Version).CompareTo(origVersion) < 0)
                            {
                                // Marker format is FORCERULES_<part>_<option>: "FORCERULES_02_03"
                                // splits into ["FORCERULES","02","03"], rules are forced on option
                                // 03 of part 02 in the original order code, and the item then goes
                                // the DATA_ADAPT_ONLY way.
                                if (origSerie.StartsWith("FORCERULES"))
                                {
                                    var split = origSerie.Split('_');
                                    var origSeriePart = split[1];
                                    var origSerieOption = split[2];
                                    ((ISegmentView)_origOrderCode.GetPart(origSeriePart).GetOption(origSerieOption)).ForceRules(true);

                                    origSerie = "DATA_ADAPT_ONLY";
                                }
                                else if (origSerie.Equals("<2.17.0TFCGen"))
                                {
                                    //only these two options have been added with release 2.17.0 for TFC
                                    //these two are new without having a generic convert presentation by default, we need to set these as relevant for generic conversion
                                    if (new Version(theProduct.Ordercode.Version).CompareTo(new Version("2.16.5")) > 0)
                                    {
                                        // SetGenConvRelevant(false) takes options 02-03 and 06-01
                                        // out of every GenConvRelevant filter below (ForceRules,
                                        // list-based AdaptOrderCode); this runs only for target
                                        // versions above 2.16.5.
                                        _origOrderCode.GetPart("02").GetOption("03").SetGenConvRelevant(false);  //created with 2.17.0
                                        _origOrderCode.GetPart("06").GetOption("01").SetGenConvRelevant(false);  //created with 2.17.0
                                    }
                                }
                                else if (!new[] { "ADAPT_DATA_AND_OC", "SILENT_DISCONTINUED" }.Contains(origSerie) && !origSerie.StartsWith("<"))
                                {
                                    // In the downgrade case every other plain marker is turned
                                    // into DATA_ADAPT_ONLY; "<" markers, ADAPT_DATA_AND_OC and
                                    // SILENT_DISCONTINUED keep their own branch.
                                    origSerie = "DATA_ADAPT_ONLY";
                                }
                            }
                        }

                        if (IsValidForMarketArea(targetSerie, targetSerieAlias) || origSerie.StartsWith("<") || origSerie.Equals("SILENT_DISCONTINUED"))
                        {
                            var productAfterSyncHasBeenChanged = false;
                            // Starts empty, so the list overload of AdaptOrderCode fills it itself
                            // with every GenConvRelevant option that has a convert presentation.
                            var itemsToConvert = new List<Tuple<string, string, ISignature>>();

                            if (origSerie.Equals("ADAPT_DATA_AND_OC"))
                            {
                                /// o The TargetData needs business object with an orderCode that contains the same values as the original oc  (update targetOC)
                                /// Orign:  <2.7.0SFK
                                /// Target: SFK-2014   
                                /// Form:   GgAPMiddleForm              
                                {
                                    AccessState targetOC_Subproductstate2 = AccessState.Closed;  // for subproduct to maintain accessStates of the product
                                    IOrderCodePart targetOC_Subproductpart02 = null;             // for subproduct to maintain accessStates of the product
                                    bool needToResetState = false;                               // for subproduct to maintain accessStates of the product

                                    // Exact type comparison, so only ProductSubItem itself, not a
                                    // derived type, gets the Subproduct rule set and the
                                    // LabControl part-02 handling.
                                    if (item.GetType() == typeof(ProductSubItem))
                                    {
                                        theProduct.Ordercode.SetRuleSetName("Subproduct");

                                        if (theProduct.Ordercode.ProductType == "LabControl")
                                        {
                                            targetOC_Subproductpart02 = theProduct.Ordercode.GetPart("02");
                                            if (targetOC_Subproductpart02 != null && targetOC_Subproductpart02.AccessState != AccessState.Opened)
                                            {
                                                targetOC_Subproductstate2 = targetOC_Subproductpart02.AccessState;
                                                targetOC_Subproductpart02.SetState(AccessState.Opened);
                                                needToResetState = true;
                                            }
                                        }
                                    }

                                    // Copies the original's current signatures into the target
                                    // order code; infoText holds the last CONVERTERTEXT note
                                    // found, or stays empty.
                                    AdaptOrderCode(theProduct.Ordercode, _origOrderCode, out var infoText);
                                    AddInfoText(item, souvenirBag, translateService, infoText);
                                    // States only (setValues false) of operating part 08 are
                                    // copied here, and only for ELAB order codes.
                                    SetOperatingValuesELAB(theProduct.Ordercode, _origOrderCode);
                                    converterHelper.SyncProduct(data.Data, theProduct, out productAfterSyncHasBeenChanged);
                                    // Part 02 is closed again only after sync, since adaptation
                                    // and sync must be able to write to it while it is opened.
                                    if (needToResetState && targetOC_Subproductpart02 != null)
                                    {
                                        targetOC_Subproductpart02.SetState(targetOC_Subproductstate2);
                                    }
                                }
                            }
                            else if (origSerie.StartsWith("<"))
                            {
                                // Short-circuit: GetCompleteSourceOrderCode runs only when data
                                // has no order code, and that call also sets _origOrderCode and
                                // may rewrite the _Serie element in the source XML.
                                if (data?.OrderCode is not null || GetCompleteSourceOrderCode(sourceProductItem.OrderCode, sourceXmlDocument) is not null)
                                {
                                    // source ordercode und data.orderCode default settings are deviating. To ensure the right default settings need to swapt some OC options 
                                    // XCubeSet/RA MFP, MFPCR 
                                    if (new[] { "MFP-2014", "MFPCR-2014" }.Contains(targetSerie))
                                    {
                                        // For these two targets the helper swaps options in the
                                        // data's order code before rules are forced and the target
                                        // is updated.
                                        converterHelper.SwapOrderCodeOptions(data.OrderCode);
                                    }
                                    // Forces rules on each GenConvRelevant option of the original
                                    // whose convert presentation evaluates to FORCERULES, before
                                    // any of its values reach the target.
                                    ForceRules(_origOrderCode); // force rules on imported OC options

                                    /// o The TargetData needs business object with an orderCode that contains the same values as the original oc  (update targetOC)
                                    ///    + Origin: <2.9.0FKSSPGen 
                                    ///    + Target: KSFSSP
                                    ///    + From:   FDMMiddleForm
                                    {
                                        // old OC (being created with COobjects and generic) will be adapted to new style and new possible OC values will be synchronized
                                        // 1 step:  the oc will be adaped
                                        AdaptOrderCode(theProduct.Ordercode, itemsToConvert);

                                        // 2 step:  the target ordercode will be updated with the presentation of the source
                                        var targetOrdercodeUpdated = UpdateTargetOrdercode(data.OrderCode.CurrentPresentation, sourceXmlDocument, (OrderCode)theProduct.Ordercode, out var infoText);
                                        // Unlike the ADAPT_DATA_AND_OC branch, setValues is true
                                        // here, so the part-08 option values are copied too, not
                                        // just their states.
                                        SetOperatingValuesELAB(theProduct.Ordercode, _origOrderCode, true);

                                        // Sync and info note happen only when
                                        // UpdateTargetOrdercode reports success; otherwise an
                                        // Error event is recorded and the method returns before
                                        // UpdateData.
                                        if (targetOrdercodeUpdated)
                                        {
                                            // 3 step: sync product with the adapted orderCode
                                            converterHelper.SyncProduct(data.Data, theProduct, out productAfterSyncHasBeenChanged);
                                            AddInfoText(item, souvenirBag, translateService, infoText);
                                        }
                                        else
                                        {
                                            // Uses the converter's own note when one was produced,
                                            // else the generic "conversion not possible" text.
                                            souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Error, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = GetInfotext(translateService, infoText), message = "error" });
                                            return;
                                        }
                                    }
                                }
                            }
                            else if (new[] { "DATA_ADAPT_ONLY", "SILENT_DISCONTINUED" }.Contains(origSerie))
                            {
                                // Data still built on an old "<" serie: the target order code is
                                // rebuilt from its presentation; otherwise the target simply takes
                                // over the data's current order code.
                                if (data.OrderCode.Serie.StartsWith("<"))
                                {
                                    string infotext = string.Empty;
                                    // The success flag of UpdateTargetOrdercode is ignored in this
                                    // branch; only its note is used.
                                    UpdateTargetOrdercode(data.OrderCode.CurrentPresentation, sourceXmlDocument, (OrderCode)theProduct.Ordercode, out infotext);
                                    if (theProduct.Ordercode.CurrentPresentation.Contains("ELAB"))
                                    {
                                        SetOperatingValuesELAB(theProduct.Ordercode, _origOrderCode, setValues: true);
                                    }
                                    // The note is skipped only when the target is LVC-Vari-2014
                                    // and that serie is valid for the market area; in every other
                                    // case it is added.
                                    if (!targetSerie.Equals("LVC-Vari-2014") || !IsValidForMarketArea(targetSerie, targetSerieAlias))
                                    {
                                        AddInfoText(item, souvenirBag, translateService, infotext);
                                    }
                                }
                                else
                                {
                                    /// o Keeps the OC from target. Only data business OC will be updated  
                                    theProduct.Ordercode = data.OrderCode;
                                    // Order code of the data replaces the freshly built one, and
                                    // FinalTuning then works on that product.
                                    converterHelper.FinalTuning(theProduct);                                 
                                }

                                // 3 step: sync product with the adapted orderCode
                                converterHelper.SyncProduct(data.Data, theProduct, out productAfterSyncHasBeenChanged);
                            }

                            // Reported only when sync changed the product and the serie alias
                            // stayed the same, so a serie change does not also trigger this
                            // message.
                            if (productAfterSyncHasBeenChanged && data.OrderCode.SerieAlias == theProduct.Ordercode.SerieAlias)
                            {
                                souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Confirm, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = translateService.Translate("Selection strategy changed. Please check."), message = string.Empty });
                            }
                            var targetOrderCode = theProduct.Ordercode;
                            // Dynamic signature presentations are reset from the default order
                            // code before the presentation comparisons below, so those comparisons
                            // see the adapted text.
                            OCService.GetInstance().AdaptDynamicalSignaturePresentationsByDefautOC(theProduct.Ordercode);
                            if (origOrderCodeForBasket != targetOrderCode.CurrentPresentation)
                            {
                                souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Confirm, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = targetOrderCode.CurrentPresentation, message = string.Empty });
                            }

                            // Under unit tests only the id is taken over; no product data is
                            // rebuilt, no subpositions are treated and nothing is written to the
                            // project service.
                            if (IsRunningUnitTest)
                            {
                                data.Id = theProduct.Data.Id;
                            }
                            else
                            {
                                // Rebuilds product data from the synced product's data and keeps
                                // the project's id and quantity; if its business order code
                                // renders differently from the adapted target, the target order
                                // code is forced onto both.
                                var data2 = new GenericProductData(ProductFactory.GetProduct(theProduct.Data, null), false)
                                {
                                    Id = data.Id,
                                    Quantity = data.Quantity
                                };

                                if (data2.Business.Ordercode.CurrentPresentation != targetOrderCode.CurrentPresentation)
                                {
                                    data2.OrderCode = theProduct.Ordercode;
                                    data2.Business.Ordercode = theProduct.Ordercode;
                                }

                                // check for Subpositions and convert those if appropriate
                                ApplySubpositionTreatment(sourceXmlDocument, data2, data, origVersion, out isUpdated);

                                // Replace old orderCode with new orderCode for all bussiness items
                                projectService.UpdateData(data2);

                                // UpdateData can change data2's presentation; when it then differs
                                // from the target, the earlier event with that converted
                                // presentation is replaced by one showing data2's.
                                if (!string.IsNullOrEmpty(targetOrderCode.CurrentPresentation) && targetOrderCode.CurrentPresentation != data2.OrderCodePresentation)
                                {
                                    var conversionEvent = new ConversionEvent { eventType = ConversionEventType.Confirm, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = data2.OrderCode.CurrentPresentation, message = string.Empty };
                                    souvenirBag.AddOrReplace(conversionItem => conversionItem.id == item.Id && conversionItem.convertedOrdercode == targetOrderCode.CurrentPresentation, conversionEvent);
                                }

                                // isUpdated comes from ApplySubpositionTreatment and is set only
                                // by the filter-group conversion path.
                                if (isUpdated is true)
                                {
                                    souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Confirm, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = data2.OrderCode.CurrentPresentation, convertedOrdercode = translateService.Translate("Accessories have been changed. Pease check"), message = string.Empty });
                                }
                            }
                        }
                        else  // item not available in the market area
                        {
                            // Recorded as an Error event with an empty message field; no data is
                            // written back.
                            AddMessageToSouvenirBag(item, souvenirBag, translateService, origOrderCodeForBasket, translateService.Translate("Product no more available in the market area, position will be removed"), string.Empty);
                        }
                    }
                    catch (Exception ex)
                    {
                        // Every failure is logged. The first HResult value gets a fixed text and
                        // the "error" tag, the second shows the exception message tagged
                        // "confirm", and any other shows the message tagged "error". All of these
                        // are still recorded as Error events.
                        Log.Error(ex);
                        var infoTextToUser = "Creation of the product data failed, position will be removed";
                        var originalOrdercodeTitle = "error";
                        switch (ex.HResult)
                        {
                            case -2147024809:
                                infoTextToUser = "conversion not possible, position will be removed";
                                break;
                            case -2146233088:
                                originalOrdercodeTitle = "confirm";
                                infoTextToUser = ex.Message?.ToString();
                                break;
                            default:
                                infoTextToUser = ex.Message?.ToString();
                                break;
                        }
                        AddMessageToSouvenirBag(item, souvenirBag, translateService, origOrderCodeForBasket, infoTextToUser, originalOrdercodeTitle);
                    }
                }
                else
                {
                    // XML could not be read into product data: one Error event, and the item is
                    // not changed.
                    AddMessageToSouvenirBag(item, souvenirBag, translateService, origOrderCodeForBasket, translateService.Translate("Creation of the product data failed, position will be removed"), "error");
                    return;
                }
            }
            else
            {
                // File is as new as the environment or newer: the order code is left alone and
                // only subpositions are re-checked, reading the XML with the serie of the target's
                // original order code.
                try
                {
                    var targetData = projectService.GetDataById<IProductData>(item.Id);

                    if (new GenericConverterHelper().TryReadDataFromXml(sourceXmlDocument, out GenericProductData data, ((IOrderCode)targetData.Code.OriginalOrderCode).Serie))
                    {
                        // check for Subpositions and convert those if appropriate
                        ApplySubpositionTreatment(sourceXmlDocument, data, data, origVersion, out isUpdated);
                    }
                }
                catch (Exception)
                {
                    // Covers failures in the lookup, the casts and the XML read;
                    // ApplySubpositionTreatment logs and swallows its own exceptions.
                    AddMessageToSouvenirBag(item, souvenirBag, translateService, origOrderCodeForBasket, translateService.Translate("Creation of the product or subposition data failed, position will be removed"), "error");
                }
            }
        }

        /// <summary>
        /// Translates the converter's note when there is one; a null or empty note becomes the
        /// translated generic "conversion not possible" text.
        /// </summary>
        private static string GetInfotext(ITranslatingService translateService, string infoText)
        {
            if (!string.IsNullOrEmpty(infoText))
            {
                return translateService.Translate(infoText);
            }
            else
            {
                return translateService.Translate("conversion not possible, position will be removed");
            }
        }

        /// <summary>
        /// Resets shadow-state RAL colours in the original order code. Each option whose control
        /// type is "RCP" is keyed as "part-option", and the presentation of its whole part is
        /// normalised and looked up in the batch list. On a match the option goes back to its
        /// single default signature, and when the part then presents as "P1", option 01 also gets
        /// its default opened signature.
        /// </summary>
        private void CheckForFluorescentColourAndRemoveIfAvailable()
        {
            // ToDictionary throws if two options map to the same "part-option" key; Single below
            // throws unless exactly one default signature exists.
            foreach (var genElement in _origOrderCode.GetParts().SelectMany(p => p.GetOptions(), (p, o) => new { Part = p, Option = o }).Where(po => po.Option.Control.ControlType == "RCP").ToDictionary(po => po.Part.Key + "-" + po.Option.Key, po => po.Option.CurrentPresentation))
            {
                var ocKeysParts = genElement.Key.Split('-');
                // A part or option key that itself contains "-" splits into more than two pieces,
                // and that option is skipped.
                if (ocKeysParts.Length == 2)
                {
                    string part = ocKeysParts[0];
                    string option = ocKeysParts[1];
                    var orgPart = _origOrderCode.GetPart(part);
                    var presentation = orgPart.CurrentPresentation;

                    // batch several shadow state RAL colours to its given basic colour or special colour
                    string[] batchRALcolours = new[] { "RAL1026", "RAL2005", "RAL2007", "RAL3024", "RAL3026", "RAL6038" };

                    string pattern = @"RAL\s*(\d+)";  // handle RAL 1014, in this case result would be "RAL 1014"
                    string replacement = "RAL$1";
                    // Example: part presentation "P1-RAL 1026" becomes "P1-RAL1026" through the
                    // regex, then "RAL1026" once "P1-" is removed, which is in the batch list.
                    string transformedRALcolourResult = Regex.Replace(presentation, pattern, replacement).Replace("P1-", "");

                    if (batchRALcolours.Contains(transformedRALcolourResult))
                    {
                        var orgOption = orgPart.GetOption(option);
                        // get default signature from spezial part 06 by force option signature due to P1 is Standard colour
                        var orgOptionDefaultSignature = orgOption.GetSignatures().Where(x => x.IsDefault).Single();
                        // Default signature is set before the part's presentation is checked
                        // again, so the "P1" test sees the reset value.
                        orgOption.SetCurrent(orgOptionDefaultSignature.SignaturKey);
                        if (orgPart.CurrentPresentation.Equals("P1"))
                        {
                            // for index 01
                            var orgOption01 = orgPart.GetOption("01");
                            var orgOption01DefaultSignature =  orgOption01.GetSignatures(AccessStateSignature.Opened).Where(x => x.IsDefault).Single();
                            orgOption01.SetCurrent(orgOption01DefaultSignature);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds a Confirm event whose original column holds the translated "Important note"
        /// heading; a null or empty note adds nothing.
        /// </summary>
        private static void AddInfoText(IItem item, List<ConversionEvent> souvenirBag, ITranslatingService translateService, string infoText)
        {
            if (!string.IsNullOrEmpty(infoText))
            {
                souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Confirm, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = translateService.Translate("Important note"), convertedOrdercode = translateService.Translate(infoText), message = string.Empty });
            }
        }

        /// <summary>
        /// Always records an Error event whatever the message argument says; converterText is
        /// translated, so raw exception messages also go through the translating service.
        /// </summary>
        private static void AddMessageToSouvenirBag(IItem item, List<ConversionEvent> souvenirBag, ITranslatingService translateService, string origOrderCodeForBasket, string converterText, string message)
        {
            souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Error, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = origOrderCodeForBasket, convertedOrdercode = translateService.Translate(converterText), message = message });
        }

        /// <summary>
        /// Returns the presentation with the air-transfer name spliced in for the listed
        /// air-transfer series, e.g. "FK-EU-..." from serie "FK-EU-Transfer-2014" becomes
        /// "FK-EU-AirTransfer-..."; any other serie returns its presentation unchanged.
        /// </summary>
        private string OCPresentation(IOrderCode orderCode)
        {
            var target_sOC = string.Empty;

            switch (orderCode.Serie)
            {
                case "FK-EU-Transfer-2014":
                case "<2.12.0FK-EUAirGen":
                    // String.Replace changes every occurrence of the prefix, not only the leading
                    // one.
                    target_sOC = orderCode.CurrentPresentation.Replace("FK-EU", "FK-EU-AirTransfer");
                    break;
                case "FKS-EU-Airtransfer-2014":
                    target_sOC = orderCode.CurrentPresentation.Replace("FKS-EU", "FKS-EU-AirTransfer");
                    break;
                case "FKRS-EU-AirTran-2014":
                case "<2.11.1FKRS-EUAirGen":
                    target_sOC = orderCode.CurrentPresentation.Replace("FKRS-EU", "FKRS-EU-Airtransfer");
                    break;
                default:
                    target_sOC = orderCode.CurrentPresentation;
                    break;
            }

            return target_sOC;
        }

        /// <summary>
        /// Switches listed options to their generic convert presentation, then closes every
        /// signature that carries a convert presentation in the GenConvRelevant options of the same
        /// part. The list is filled in place when it comes in empty, so the caller sees the
        /// selected entries.
        /// </summary>
        private static void AdaptOrderCode(IOrderCode orderCode, List<Tuple<string, string, ISignature>> itemsToUpdate)
        {
            // Has the update list no items, than Update all items that have a generic convert presentation
            if (itemsToUpdate.Count == 0)
            {
                foreach (var part in orderCode.GetParts().Where(p => p.GenConvRelevant))
                {
                    foreach (var option in part.GetOptions().Where(o => o.GenConvRelevant))
                    {
                        // Options whose current signature has no convert presentation are left
                        // out, so they keep their current value and their signatures stay open.
                        if (!string.IsNullOrEmpty(option.CurrentSignature.GenConvPresentation))
                        {
                            itemsToUpdate.Add(new Tuple<string, string, ISignature>(part.Key, option.Key, option.CurrentSignature));
                        }
                    }
                }
            }

            foreach (var item in itemsToUpdate)
            {
                // The stored signature's GenConvPresentation is the value passed to SetCurrent;
                // closing happens after this, so signatures are closed in the part even after one
                // of them was made current.
                orderCode.GetPart(item.Item1).GetOption(item.Item2).SetCurrent(item.Item3.GenConvPresentation);
                foreach (var option in orderCode.GetPart(item.Item1).GetOptions().Where(o => o.GenConvRelevant))
                {
                    foreach (var signature in option.GetSignatures().Where(s => !string.IsNullOrEmpty(s.GenConvPresentation)))
                    {
                        ((Signature)orderCode.GetPart(item.Item1).GetOption(option.Key).GetSignature(signature.SignaturKey)).SetState(AccessStateSignature.Closed);
                    }
                }
            }
        }

        /// <summary>
        /// Walks every part and option of the old order code and copies its current signature into
        /// the option with the same keys in the target. A key is copied only when that signature
        /// exists and is opened there, while DYNAMIC values are always copied. infoText keeps the
        /// last CONVERTERTEXT note met, so a later option overwrites an earlier one.
        /// </summary>
        private static void AdaptOrderCode(IOrderCode targetOC, IOrderCode oldOC, out string infoText)
        {
            infoText = string.Empty;
            foreach (var partOld in oldOC.GetParts())
            {
                foreach (var optionOld in partOld.GetOptions())
                {
                    var option = targetOC.GetPart(partOld.Key).GetOption(optionOld.Key);

                    var signatureOld = oldOC.GetPart(partOld.Key).GetOption(optionOld.Key).CurrentSignature;//if option with signatureOld exist on the new OC, set it as current option
                    var signatureKeyOld = signatureOld?.SignaturKey;

                    // The null check on signatureOld comes first, so signatureKeyOld is never
                    // dereferenced when the old option has no current signature.
                    if (signatureOld != null && ((option.GetSignature(signatureKeyOld) != null && option.GetSignature(signatureKeyOld).State.Equals(AccessStateSignature.Opened)) || signatureKeyOld.Equals("DYNAMIC")))
                    {
                        if (signatureOld.SignaturKey == "DYNAMIC")
                        {
                            // DYNAMIC signatures carry a free value, so the presentation is
                            // written as the value instead of selecting a key.
                            option.SetCurrentSignatureValue(signatureOld.Presentation, true);
                        }
                        else
                        {
                            //If we set PGA accessory to Manual Fan Speed Control, we need select Speed 3 and then do Force Rule
                            //In this case we need do force rules, because we are setting signature to same what it is before force rule (Accessory for PGA MFC change to Speed 3 after Force Rule)
                            //At end current signature must be speed 2
                            if(option.CurrentPresentation == signatureOld.Presentation)
                            {
                                (option as ISegmentView).ForceRules(true);
                            }
                            else
                            {
                                // Target does not yet show the old presentation, so the old key is
                                // simply selected.
                                option.SetCurrent(signatureKeyOld);
                            }
                        }
                    }

                    if (signatureOld != null && signatureOld.GenConvPresentation is not null && signatureOld.GenConvPresentation.StartsWith("CONVERTERTEXT:"))
                    {
                        // Example: a convert presentation "CONVERTERTEXT:Check settings" yields
                        // the note "Check settings", which callers turn into an info event.
                        infoText = signatureOld.GenConvPresentation.Replace("CONVERTERTEXT:", string.Empty);
                    }
                }
            }
        }

        /// <summary>
        /// Takes over the access states and, if requested, the values of the operating part 08 from the old ordercode
        /// into the target ordercode of ELAB products.
        /// </summary>
        /// <param name="targetOC">The target OC to update</param>
        /// <param name="oldOC">The old OC</param>
        /// <param name="setValues">Whether the values of the options are taken over as well</param>
        private void SetOperatingValuesELAB(IOrderCode targetOC, IOrderCode oldOC, bool setValues = false)
        {
            // Matched on the target presentation text, so any order code whose presentation
            // contains "ELAB" is treated this way; both order codes need a part "08".
            if (targetOC.CurrentPresentation.Contains("ELAB"))
            {
                var partOld = oldOC.GetPart("08");
                var partNew = targetOC.GetPart("08");

                // Part state is copied before the options, so each option state below is set after
                // its part has the old access state.
                partNew.SetState(partOld.AccessState);

                foreach (var optionOld in partOld.GetOptions())
                {
                    if (setValues)
                    {
                        partNew.GetOption(optionOld.Key)?.SetCurrentSignatureValue(optionOld.CurrentSignature?.Presentation, true);
                    }
                    partNew.GetOption(optionOld.Key).SetState(optionOld.AccessState);
                }
            }
        }

        protected override string GetOcVersion(XDocument sourceXmlDocument)
        {
            var ocElement = GetOCElement(sourceXmlDocument);
            if (ocElement == null)
            {
                return string.Empty;
            }

            string fileVersion = string.Empty;
            foreach (var datanodeAttribute in ocElement.Elements().Attributes())
            {
                if (datanodeAttribute.Name.LocalName == "Assembly")
                {
                    foreach (var x in datanodeAttribute.Value.Split(','))
                    {
                        if (x.TrimStart().StartsWith("Version="))
                        {
                            fileVersion = x.Replace("Version=", string.Empty);
                            break;
                        }
                    }

                    // Only the first Assembly attribute is examined, even if it has no Version
                    // entry; the _Version fallback then decides.
                    break;
                }
            }

            if (!string.IsNullOrEmpty(fileVersion))
            {
                return fileVersion;
            }

            // Nicht gefunden, also schauen ob es die "_Version" gibt
            var state = GetSubElementByName(ocElement, "_State");

            if (state == null)
            {
                return string.Empty;
            }

            var versionElement = GetSubElementByName(state, "_Version");

            if (versionElement == null)
            {
                return string.Empty;
            }
            else if (!string.IsNullOrEmpty(versionElement.Value))
            {
                return versionElement.Value;
            }

            return string.Empty;
        }

        /// <summary>
        /// Rewrites the _Serie element of the source XML to the original serie and loads the
        /// product data from that modified XML. It also builds a fresh original order code holding
        /// the loaded values in _origOrderCode, and returns the loaded presentation, or null when
        /// loading failed.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            var origSerie = string.Empty;
            var sp = new SyntaxParser();
            XElement serieVersionElement;

            // it is important to have the GetOcVersion method propagated before using this method for a converter
            var ocElement = GetOCElement(sourceXmlDocument);
            if (ocElement != null && ocElement != null)
            {
                var state = GetSubElementByName(ocElement, "_State");
                if (state != null)
                {
                    serieVersionElement = GetSubElementByName(state, "_Serie");
                    // With no OC element or _State in the XML this is skipped and origSerie stays
                    // empty, which is then passed to GetOrdercode below.
                    dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origSerie);
                    if (!origSerie.Equals("TAKE_ORIGINAL"))
                    {
                        // Written before Load so the deserialised data is built against the
                        // original serie rather than the stored one.
                        serieVersionElement.SetValue(origSerie);
                    }
                }
            }

            GenericProductData sourceData = null;
            try
            {
                // Load failures are only logged; sourceData stays null, so TakeOnOldOrdercode
                // receives null and the method returns null.
                sourceData = projectService.Load<GenericProductData>(sourceXmlDocument);
            }
            catch (Exception ex)
            {
                Log.Error(ex, "Error loading GenericProductData from XML document.");
            }

            if (!origSerie.Equals("TAKE_ORIGINAL"))
            {
                var origOC = OCService.GetInstance().GetOrdercode(origSerie, true, true, false);
                TakeOnOldOrdercode(origOC, sourceData?.OrderCode);
                // Overwrites the shared original order code; ConvertProjectItem relies on this
                // when the data itself has no order code.
                _origOrderCode = origOC;
            }

            return sourceData?.OrderCode.CurrentPresentationUnmodified;
        }

        #region used until 2.18.0
        /// <summary>
        /// Empty body: calls to this overload change neither the target, the source order code nor
        /// the event list.
        /// </summary>
        protected override void ConvertProjectItem
                (
                    IItem item,
                    ref string sourceOrdercode,
                    XDocument sourceXmlDocument,
                    IProductData target,
                    List<ConversionEvent> souvenirBag
                )
        {
        }
        #endregion

        /// <summary>
        /// Adds serie-specific rules to the base market-area check: two series are available
        /// everywhere, LVC-Vari-2014 only for the listed country codes, and every other alias is
        /// rewritten before the base check.
        /// </summary>
        protected override bool IsValidForMarketArea(string ocSerie, string serieAlias)
        {
            if (new[] { "VSD50_ES-2014", "FK-EU-2014" }.Contains(ocSerie))
            {
                return true; // Products with the new shadow state Regulation_Type = "WVD" are also derived from VSD50_ES / FK-EU but are generally available in all countries.
            }

            if (new[] { "LVC-Vari-2014" }.Contains(ocSerie))
            {
                // Country comes from the current unit settings, so the same project can give
                // different results on differently configured installations.
                var isoCode = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Iso2LetterCode;
                bool isNOorSOUTH_EAST = (new[] { "NO", "AL", "AT", "BA", "BG", "CZ", "HR", "HU", "MK", "RO", "SI", "SK", "SP" }).Contains(isoCode);
                return isNOorSOUTH_EAST;
            }
            // Only the local copy is changed, e.g. alias "LOEV" is checked by the base as "LØV"
            // and "FSL" as "X-CUBE/RA".
            serieAlias = serieAlias.Replace("LOEV", "LØV");
            serieAlias = serieAlias.Replace("FSL", "X-CUBE/RA");

            return base.IsValidForMarketArea(ocSerie, serieAlias);
        }

        /// <summary>
        /// Builds a selection entry with the product's fixed id and a quantity factor taken from
        /// the caller; the order-code state is taken from the order code through OCService.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            var accessorySelectionData = new AccessorySelectionData
            {
                Id = GenericProduct.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = OCService.GetInstance().GetState(ordercode),
                QuantityFactor = quantityFactor
            };
            return accessorySelectionData;
        }

        /// <summary>
        /// Applies the subposition treatment.
        /// </summary>
        /// <param name="sourceXmlDocument">The source XML document.</param>
        /// <param name="target">The target.</param>
        /// <param name="sourceData">The source data.</param>
        /// <param name="origVersion">The Version of the loaded OrderCode</param>
        private void ApplySubpositionTreatment(XDocument sourceXmlDocument, GenericProductData target, GenericProductData sourceData, Version origVersion, out bool accessoriesHasBeenChanged)
        {
            var accessoryHasBeenChanged = false;
            try
            {
                var xele = GetSubElementByName(sourceXmlDocument.Root, "_Data");

                if (xele != null && xele.HasElements)
                {
                    var targetSerieId = target.Business.Ordercode.SerieId;
                    // Accessory definitions come from the target's serie, so group lookups follow
                    // the converted product, not the source.
                    var definitions = ProductFactory.GetAccessoryDefinitions(targetSerieId);

                    /// Accessories not included due to 2.18.0 bug
                    var accessoryGroupSilencer = definitions.SingleOrDefault(d => d.Value.Title == "Silencer");
                    // SingleOrDefault throws if two groups share a title, which ends the treatment
                    // through the catch below.
                    var accessoryGroupFilter = definitions.SingleOrDefault(d => d.Value.Title == "Filter" || d.Value.Title == "Main filter");
                    var accessoryGroupIdForConversion = new List<Guid>()
                    {
                        Guid.Parse("60a36346-c96d-4648-b1a1-7a35a4e6d865"),//Manuel Fan Speed Control
                        Guid.Parse("4fcdfb69-f645-4d30-81e3-089ab6a3b88c"),//Display instead of LED Display
                        Guid.Parse("34960eec-dfa3-4641-b923-580d7e24e592")//Operating hour meter
                    };

                    AccessorySelectionData selectedAccessory = null;
                    var accessorySelectionDataElement = GetSubElementByName(xele, "AccessorySelection");
                    // A default Key of Guid.Empty means no Silencer group exists for this serie.
                    if (accessoryGroupSilencer.Key != Guid.Empty)
                    {
                        // Only the constructor matters here; the created object is discarded right
                        // away.
                        _ = new ListFilterSimpleSilencers(sourceData.OrderCode, accessoryGroupSilencer.Value, target.Business.ListFilterData); //init ListFilterSilencer
                        // BuildAccessoryData never returns null; without a stored entry for that
                        // group the result has SerieId 0 and no order code, so neither branch
                        // below runs and silencerPart1 stays empty.
                        selectedAccessory = BuildAccessoryData(accessorySelectionDataElement, new Guid("df7a25ae-432c-4b18-823f-da43720489d8")); // target: 2x2 Silencer
                        var accessoryGroup = ProductFactory.GetAccessoryData(sourceData.OrderCode, target.Business).Groups.Single(g => g.GroupId == accessoryGroupSilencer.Key);

                        var silencerPart1 = string.Empty;
                        IOrderCode accessoryOrderCode = null;

                        // For these two serie ids a CA-2014_CZ order code is filled from the
                        // stored code. Example "CA08-PL/150x300": silencerPart1 "CA08", height
                        // "150", orientation "300", width "8" after dropping "CA"/"CS" and leading
                        // zeros.
                        if (selectedAccessory != null && new[] { 1299, 1300 }.Contains(selectedAccessory.SerieId))
                        {
                            accessoryOrderCode = OCService.GetInstance().GetOrdercode("CA-2014_CZ", true, true, false);

                            //CASE 1: tragetSilencer.OderCode > CA-07-PL/150x150 => split and set Parts and Options of the new ordercode
                            var accessoryOrderCodeArray = selectedAccessory.Ordercode.Split('/');
                            silencerPart1 = accessoryOrderCodeArray.First().Split('-').First(); ; //like CA08
                            var widthAsString = string.Empty;
                            var heightAsString = accessoryOrderCodeArray[1].Split('x')[0]; //like 150;
                            var orientationAsString = string.Empty;
                            orientationAsString = accessoryOrderCodeArray[1].Split('x')[1]; //like 150;
                            widthAsString = silencerPart1.Replace("CA", "").Replace("CS", "").TrimStart('0');   //like 8

                            accessoryOrderCode.GetPart("02").GetOption("01").SetCurrent(heightAsString);
                            accessoryOrderCode.GetPart("02").GetOption("03").SetCurrent(orientationAsString);
                            accessoryOrderCode.GetPart("02").GetOption("04").SetCurrent(widthAsString);

                            // Both checks write part 01 option 03 of the accessory, so when the
                            // target has FL and D2, D2 wins.
                            if (target.Business.Ordercode.GetPart("01").GetOption("03")?.CurrentSignature.SignaturKey == "FL")
                            {
                                accessoryOrderCode.GetPart("01").GetOption("03").SetCurrent("FL");
                            }
                            if (target.Business.Ordercode.GetPart("03")?.GetOption("01").CurrentSignature.SignaturKey == "D2")
                            {
                                accessoryOrderCode.GetPart("01").GetOption("03").SetCurrent("D2");
                            }

                            // Single throws unless exactly one accessory in the group starts with
                            // the built presentation, ending the whole treatment in the catch.
                            var mySilencer = accessoryGroup.Accessories.Single(a => a.Ordercode != null && a.Ordercode.OrderCodeAsString.StartsWith(accessoryOrderCode.CurrentPresentation));
                        }
                        else if (selectedAccessory.SerieId != 0)
                        {
                            accessoryOrderCode = OCService.GetInstance().GetOrdercode(selectedAccessory.SerieId);

                            var accessoryOrderCodeArray = selectedAccessory.Ordercode.Split('/');
                            if (new[] { "AS", "D2" }.Contains(accessoryOrderCodeArray[1]))
                            {
                                silencerPart1 = string.Format("{0}-{1}", accessoryOrderCodeArray.First().Split('-').First(), accessoryOrderCodeArray[1]);
                            }
                            else
                            {
                                silencerPart1 = accessoryOrderCodeArray.First().Split('-').First();
                            }
                        }

                        // A copy of _Data is wrapped in its own document so the ListFilterData
                        // string can be searched without touching the source.
                        var listFilterTest = new XDocument(new XElement(xele));
                        var listFilterString = GetFirstStringValue(listFilterTest, new[] { "ListFilterData" });
                        var silencerFilter = target.GetAccessoryData().GetGroup("Silencer");
                        if (listFilterString != null)
                        {
                            // Series names in the list filter are moved to CA-2014_CZ: CA-2014
                            // only when CA-2014_CZ is absent, CS-2014 and CAH-2014 always, and a
                            // leading ";" is trimmed.
                            if (!listFilterString.Contains("ALLOWED_SERIES=CA-2014_CZ"))
                            {
                                listFilterString = listFilterString.Replace("ALLOWED_SERIES=CA-2014", "ALLOWED_SERIES=CA-2014_CZ");
                            }

                            listFilterString = listFilterString.Replace("CS-2014", "CA-2014_CZ").Replace("CAH-2014", "CA-2014_CZ").TrimStart(';');

                            target.Business.ListFilterData = listFilterString;

                            // Silencer is matched by name and by an order code beginning with the
                            // stored one; with no unique match the selection is left unchanged.
                            var silencer = silencerFilter.Accessories.SingleOrDefault(a => a.Name == silencerPart1 && a.Ordercode.OrderCodeAsString.StartsWith(selectedAccessory.Ordercode));
                            if (silencer != null)
                            {
                                // The found silencer replaces the stored selection with quantity
                                // factor 1 in the target business.
                                selectedAccessory = CreateAccessorySelectionData(accessoryGroup.GroupId, silencer.Id, silencer.Ordercode.OriginalOrderCode as IOrderCode, 1);
                                target.Business.AddOrUpdateAccessory(selectedAccessory, null);
                            }
                        }
                    }
                    else if (accessoryGroupFilter.Key != Guid.Empty && accessoryGroupIdForConversion.Contains(accessoryGroupFilter.Key))
                    {
                        // The flag is set when any group reports a change.
                        foreach (var accessoryGroup in definitions)
                        {
                            // selectedAccessory is still null here, so each group's conversion
                            // reads its own selection from the XML.
                            CreateAndSetConvertedSubposition(target, sourceData, accessoryGroup, selectedAccessory, accessorySelectionDataElement, origVersion, out var groupHasBeenChanged);
                            accessoryHasBeenChanged |= groupHasBeenChanged;
                        }
                    }

                    // Runs after either branch, or neither; the group is looked up in accessory
                    // data built from the target order code.
                    var accessoryGroupControlPanels = definitions.SingleOrDefault(d => d.Value.Title == "Control panels");
                    var accountrollerGroup = ProductFactory.GetAccessoryData(target.Business.Ordercode, target.Business).Groups.SingleOrDefault(g => g.GroupId == accessoryGroupControlPanels.Key);
                    var myAccessorySelection = BuildAccessoryData(accessorySelectionDataElement, new Guid("e722f547-f8ee-47d6-9646-0df5b3fc609b"));
                    // Only a stored BE-LCD-01 panel is replaced: a new order code for its serie
                    // with part 01 option 01 set to CpTouch43 chooses the accessory whose order
                    // code starts with that presentation.
                    if (myAccessorySelection.Ordercode == "BE-LCD-01")
                    {
                        var selectedCOntrolPanelOrderCode = OCService.GetInstance().GetOrdercode(myAccessorySelection.SerieId);
                        selectedCOntrolPanelOrderCode.GetPart("01").GetOption("01").SetCurrent("CpTouch43");

                        // Id stays Guid.Empty when no stored selection was found for the panel
                        // group, and the replacement is then skipped.
                        if (myAccessorySelection != null && myAccessorySelection.Id != Guid.Empty)
                        {
                            var toBeModifyControlpanel = accountrollerGroup.Accessories.Single(a => a.Ordercode != null && a.Ordercode.OrderCodeAsString.StartsWith(selectedCOntrolPanelOrderCode.CurrentPresentation));
                            selectedAccessory = CreateAccessorySelectionData(accountrollerGroup.GroupId, toBeModifyControlpanel.Id, toBeModifyControlpanel.Ordercode.OriginalOrderCode as IOrderCode, 1);
                            target.Business.AddOrUpdateAccessory(selectedAccessory, null);
                        }
                    }
                }
            }
            catch (Exception ex1)
            {
                Log.Error(ex1);
            }
            // Assigned after the try so the out flag is set even when an exception was swallowed.
            accessoriesHasBeenChanged = accessoryHasBeenChanged;
        }

        /// <summary>
        /// Creates the and set converted subposition.
        /// </summary>
        /// <param name="target">The target.</param>
        /// <param name="sourceData">The source data.</param>
        /// <param name="accessoryGroup">The accessory group.</param>
        /// <param name="accessorySelectionData">The accessory selection data.</param>
        /// <param name="accessorySelectionDataElement">The accessory selection data element.</param>
        /// <param name="origVersion">The Version of the loaded OrderCode</param>
        private void CreateAndSetConvertedSubposition(GenericProductData target, GenericProductData sourceData, KeyValuePair<Guid, Business.Product.Accessories.AccessoryGroupDefinition> accessoryGroup, AccessorySelectionData accessorySelectionData, XElement accessorySelectionDataElement, Version origVersion, out bool accessoriesHasBeenChanged)
        {
            var accessoryHasBeenChanged = false;
            var origOC = string.Empty;
            var methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER ", LogTypeName, methodName);
            Log.Debug("  {0}.{1}: START {2}", LogTypeName, methodName);
            // Stored selection for this group key; it always exists, empty when the XML has none.
            var selectedAccessory = BuildAccessoryData(accessorySelectionDataElement, accessoryGroup.Key);

            // Only these three accessory series are converted; every other group leaves origOC
            // empty and reports no change.
            if (selectedAccessory != null && new[] { 1237, 1239, 1240 }.Contains(selectedAccessory.SerieId))  // LTTC, LottC, EFLTTC
            {
                var accessoryGroupII = ProductFactory.GetAccessoryData(sourceData.OrderCode, target.Business).Groups.Single(g => g.GroupId == accessoryGroup.Key);
                Log.Debug("  {0}.{1}:    number of accessories in the group: {2}", LogTypeName, methodName, accessoryGroupII.Accessories.Count());

                // Single throws when the source data has no selection with this group and id, and
                // the exception ends the caller's group loop.
                var origOrderState = sourceData.Data.AccessorySelection.Single(x => x.Key == accessoryGroup.Key && x.Value.Id == selectedAccessory.Id).Value.OrdercodeState;

                dc.TryGetOrigSerieBySerie(selectedAccessory.Ordercode, out var origSerie);
                var tarSerieId = GetTargetSerieId(selectedAccessory.Ordercode);
                var targetOC = OCService.GetInstance().GetOrdercode(tarSerieId);
                var targetOCVersion = targetOC.Version;

                IOrderCode origOC2 = null;
                origOC2 = OCService.GetInstance().GetOrdercode(origSerie, true, true, false);

                // Presentation of a freshly built original-serie order code; a non-empty value is
                // what makes the change flag true at the end.
                origOC = (string)origOC2.CurrentPresentation.Clone();

                // Conversion only when the file version is older than the target accessory order
                // code's version.
                if (origVersion.CompareTo(new Version(targetOCVersion)) < 0)
                {
                    Log.Debug("  {0}.{1}: Origin accessory order code will be converted", LogTypeName, methodName);

                    if (origSerie is not null)
                    {
                        // Built again so the stored states are replayed on a clean order code,
                        // with the Subproduct rule set, or the parent-specific one, active.
                        origOC2 = OCService.GetInstance().GetOrdercode(origSerie, true, true, false);
                        // only relevant for TFC and Co. for the sake of forcing subproduct rules
                        origOC2.SetRuleSetName("Subproduct");
                        SetSubProductRuleSetOnParentIfApplicable(origOC2, target.OrderCode, selectedAccessory.AccessoryId);
                        Log.Debug("  {0}.{1}: current rule set has been set to: {2}", LogTypeName, methodName, origOC2.RuleSetName);

                        // Replays each stored leaf state: if the option already holds the stored
                        // value, rules are forced, else the stored signature key is selected.
                        foreach (var originStateLeaf in origOrderState.GetStates().Where(kf => kf.KeyParent is not null))
                        {
                            var option = origOC2.GetPart(originStateLeaf.KeyParent).GetOption(originStateLeaf.KeyLeaf);

                            // in the case where the given silencer signature are equal to some silencers in the list like
                            // (test CA0500ST25SF12o.xml but it's not reliable) ForceRules() should produce the desired result
                            // describe: select default signature due to ForceRules() can't be run (the silencer not valid under destination marketarea)
                            if (option.CurrentSignature.SignaturKey == (string)originStateLeaf.Value)
                            {
                                (option as ISegmentView).ForceRules(true);
                            }
                            else
                            {
                                origOC2.GetPart(originStateLeaf.KeyParent).GetOption(option.Key).SetCurrent(originStateLeaf.KeySignature);
                                Log.Debug("  {0}.{1}: Origin accessory order code is now {2}", LogTypeName, methodName, origOC2.CurrentPresentation);
                            }
                        }
                    }

                    /// silencerDoor (DoorAccess) produces a wrong ordercode during the silencer door type definition (CC-720)
                    /// due to _doorTypes["02"] will be swap on SetOptionLinks method
                    /// therefore we need to do the swap here as well 
                    var doorAccesPart = origOC2.GetPart("02").GetOption("01");
                    var doorTypePart = origOC2.GetPart("02").GetOption("02");

                    // only measurements like 650x650 are relevant
                    if (selectedAccessory != null && new[] { 1237, 1239, 1240 }.Contains(selectedAccessory.SerieId))
                    {
                        // Swaps the two values when access is smaller than type, e.g. access "650"
                        // and type "720" become access "720" and type "650".
                        if (int.Parse(doorAccesPart.CurrentSignature.Presentation) < int.Parse(doorTypePart.CurrentSignature.Presentation))
                        {
                            string? signatureDoorAccesPart = doorTypePart.CurrentSignature.Presentation;
                            doorTypePart.SetCurrent(doorAccesPart.CurrentSignature.Presentation); // set doortype to 01*xxx (right door, glass size) due to less or equal to the door access
                            doorAccesPart.SetCurrent(signatureDoorAccesPart);                     // set accessdoor back to origin val
                        }
                    }

                    // Stored code is replaced by the rebuilt presentation, and only its first two
                    // "/" segments are used to search the group.
                    selectedAccessory.Ordercode = origOC2.CurrentPresentation;
                    /// Comparison has to be handled differently for LTTC, LottC, EFLTTC
                    var orderCodePartsToCompare = BuildOrderCodeComparisonString(selectedAccessory);
                    Log.Debug("  {0}.{1}: suitable accessory will be searched in group.Accessories", LogTypeName, methodName);

                    // Null when no accessory matches the prefix; more than one match throws.
                    var suitableAccessory = accessoryGroupII.Accessories.SingleOrDefault(a => a.Ordercode?.OrderCodeAsString?.StartsWith(orderCodePartsToCompare) ?? false);
                    Log.Debug("  {0}.{1}: suitable accessory has been found: {2}", LogTypeName, methodName, suitableAccessory?.Ordercode);

                    var suitableAccessoryCode = suitableAccessory?.Ordercode.OriginalOrderCode as IOrderCode;
                    if (suitableAccessoryCode is not null)
                    {
                        // If the matched accessory's order code renders differently, every opened
                        // option of opened parts in the rebuilt code is copied into that
                        // accessory's own order code object.
                        if (suitableAccessoryCode?.CurrentPresentation != selectedAccessory.Ordercode)
                        {
                            foreach (var part in origOC2.GetParts().Where(x => x.AccessState == AccessState.Opened))
                            {
                                foreach (var option in part.GetOptions().Where(x => x.AccessState == AccessState.Opened))
                                {
                                    ((IOrderCode)suitableAccessory.Ordercode.OriginalOrderCode).GetPart(part.Key).GetOption(option.Key).SetCurrent(option.CurrentPresentation);
                                }
                            }
                        }
                    }

                    if (suitableAccessory != null)
                    {

                        // Match replaces the group selection with quantity factor 1, and the
                        // product's sub-items are rebuilt from it.
                        accessorySelectionData = CreateAccessorySelectionData(accessoryGroupII.GroupId, suitableAccessory.Id, suitableAccessory.Ordercode.OriginalOrderCode as IOrderCode, 1);
                        target.Business.AddOrUpdateAccessory(accessorySelectionData, null);
                        target.CreateOrUpdateProductSubItems(null);
                        Log.Debug("  {0}.{1}: accessory has been updated in business", LogTypeName, methodName);
                    }

                }
            }

            if (accessorySelectionData?.Ordercode is not null)
            {
                if (origOC != string.Empty)
                {
                    accessoryHasBeenChanged = true;
                }
            }
            else
            {
                if (origOC != (accessorySelectionData?.Ordercode ?? string.Empty))
                {
                    accessoryHasBeenChanged = true;
                }
            }

            accessoriesHasBeenChanged = accessoryHasBeenChanged;

            Log.Debug("{0}.{1}: EXIT ", LogTypeName, methodName);
        }

        /// <summary>
        /// For the three listed series only the first two "/" segments are kept, e.g. "A/B/C" gives
        /// "A/B"; other series use the whole code. Those series need at least one "/" in the code.
        /// </summary>
        private static string BuildOrderCodeComparisonString(AccessorySelectionData selectedAccessory)
        {
            var selectedAccessoryOrderCode = selectedAccessory.Ordercode;
            var accessoryOrderCodeArray = selectedAccessoryOrderCode.Split('/');
            if (new[] { 1237, 1239, 1240 }.Contains(selectedAccessory.SerieId) && accessoryOrderCodeArray.Any())
            {
                selectedAccessoryOrderCode = accessoryOrderCodeArray[0] + "/" + accessoryOrderCodeArray[1];
            }

            return selectedAccessoryOrderCode;// This will be compared with the generated ordercodes of the PGs LttC, LottC, EFLTTC
        }

        /// <summary>
        /// Builds the accessory data.
        /// </summary>
        /// <param name="accessorySelectionDataElement">The accessory selection data element.</param>
        /// <param name="key">The key.</param>
        /// <returns></returns>
        private AccessorySelectionData BuildAccessoryData(XElement accessorySelectionDataElement, Guid key)
        {
            var accessorySD = new AccessorySelectionData();

            if (accessorySelectionDataElement != null && accessorySelectionDataElement.HasElements)
            {
                var keyValuePairsElement = GetSubElementByName(accessorySelectionDataElement, "KeyValuePairs");
                if (keyValuePairsElement != null && keyValuePairsElement.HasElements)
                {
                    // Several pairs with the same key make SingleOrDefault throw; the key text
                    // must parse as a Guid.
                    var keyValuePairsOfGuidElement = GetSubElementsByName(keyValuePairsElement, "KeyValuePairOfguidAccessorySelectionData1_SfTx_P4h").Where(x => ((XElement)x.FirstNode).Name.LocalName == "key" && Guid.Parse(((XElement)x.FirstNode).Value) == key).SingleOrDefault();
                    if (keyValuePairsOfGuidElement != null && keyValuePairsOfGuidElement.HasElements)
                    {
                        var elementValue = GetSubElementByName(keyValuePairsOfGuidElement, "value");
                        if (elementValue != null && elementValue.HasElements)
                        {
                            var accessoryelementGroupId = GetSubElementByName(elementValue, "AccessoryGroupId");
                            var accessoryelementAccessoryGroupId = GetSubElementByName(elementValue, "AccessoryId");
                            var accessoryelementId = GetSubElementByName(elementValue, "Id");
                            var accessoryelementOrdercode = GetSubElementByName(elementValue, "Ordercode");
                            var accessoryelementOrdercodeState = GetSubElementByName(elementValue, "OrdercodeState");
                            var accessoryelementQuantityFactor = GetSubElementByName(elementValue, "QuantityFactor");
                            var accessoryelementSerieId = GetSubElementByName(elementValue, "SerieId");
                            accessorySD.AccessoryGroupId = Guid.Parse(accessoryelementGroupId.Value);
                            accessorySD.AccessoryId = Guid.Parse(accessoryelementAccessoryGroupId.Value);
                            accessorySD.Id = Guid.Parse(accessoryelementId.Value);
                            accessorySD.Ordercode = accessoryelementOrdercode.Value;
                            accessorySD.QuantityFactor = int.Parse(accessoryelementQuantityFactor.Value);
                            accessorySD.SerieId = int.Parse(accessoryelementSerieId.Value);
                        }
                    }
                }
            }

            return accessorySD;
        }

        /// <summary>
        /// Follows a path of child element names from currentXElement and returns the final
        /// element, or null when an element on the way has no children. Each level removes the
        /// first name from the caller's list, so the list is emptied as the path is walked and must
        /// not be empty on entry.
        /// </summary>
        private XElement GetSubElementRecursive(List<string> currentElementKeys, XElement currentXElement)
        {
            XElement? subElement = null;
            XElement? tempElement = null;

            if (currentXElement != null && currentXElement.HasElements)
            {
                tempElement = GetSubElementByName(currentXElement, currentElementKeys.First());
                currentElementKeys.Remove(currentElementKeys.First());
                if (currentElementKeys.Count > 0)
                {
                    subElement = GetSubElementRecursive(currentElementKeys, tempElement);
                }
                else
                {
                    subElement = tempElement;
                }
            }

            return subElement;
        }

        /// <summary>
        /// Forces the rules of all generic conversion relevant options whose convert presentation evaluates to FORCERULES.
        /// </summary>
        private void ForceRules(IOrderCode currentOrderCode)
        {
            // Convert presentations are taken from _origOrderCode by the same part and option
            // keys, while rules are forced on the given order code's option, so both must share
            // these keys.
            SyntaxParser sp = new SyntaxParser();
            foreach (var theOldPart in currentOrderCode.GetParts().Where(x => x.GenConvRelevant))
            {
                foreach (var theOldOption in theOldPart.GetOptions().Where(x => x.GenConvRelevant))
                {
                    var xmlElement = sp.EvaluatePresentation(_origOrderCode.GetPart(theOldPart.Key).GetOption(theOldOption.Key).CurrentSignature.GenConvPresentation, (OrderCode)currentOrderCode);
                    // Only an evaluation equal to "FORCERULES" forces rules; null or any other
                    // result leaves the option as it is.
                    if (xmlElement is not null && xmlElement.Equals("FORCERULES"))
                    {
                        ((ISegmentView)theOldOption).ForceRules(true);
                    }
                }
            }
        }

        /// <summary>
        /// Gives TFC, KSF and related parents a parent-specific rule set on the accessory, e.g.
        /// "Subproduct_TFC", or "Subproduct_TFC_PM" for that single accessory id when the parent's
        /// part 01 option 01 is PM. Other parents keep the rule set set before.
        /// </summary>
        private static void SetSubProductRuleSetOnParentIfApplicable(IOrderCode accessoryOrdercode, IOrderCode parentOrderCode, Guid accessoryID)
        {
            var listOfProductsWhichHaveChanged = new List<string> { "TFC", "TFC-NE", "TFEA", "TFM", "TFP", "KSF", "KSFS", "KSFSSP" };
            if (listOfProductsWhichHaveChanged.Contains(parentOrderCode.SerieAlias))
            {
                var kseTransitionNecessaryAccessoryId = Guid.Parse("c8dca6c6-442b-4409-b85a-0640f89de2db");
                if (accessoryID == kseTransitionNecessaryAccessoryId && parentOrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey == "PM")
                {
                    accessoryOrdercode.ChangeRuleSetName($"Subproduct_{parentOrderCode.SerieAlias}_PM");
                }
                else
                {
                    accessoryOrdercode.ChangeRuleSetName($"Subproduct_{parentOrderCode.SerieAlias}");
                }
            }
        }
    }
}
