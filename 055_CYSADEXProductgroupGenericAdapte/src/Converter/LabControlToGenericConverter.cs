/*
 * Converts one legacy LabControl project item into generic product data and reports the outcome as
 * info or error events in the souvenir bag. The entry override picks a path from the original
 * series: some items go straight to the base converter, and some are skipped. For the
 * "<2.4.0LVC-Vari" path, GetCompleteSourceOrderCode first builds an intermediate order code from
 * the source XML and stores it in _origOrderCode. The typed ConvertProjectItem then copies options
 * into the target code through UpdateTargetOrdercode, adapts volume-flow values, fills technical
 * properties in RetrieveDataObject, and selects silencer and accessory entries. State passes
 * between calls through instance fields: GetOrigSerie sets CurrentConverterHelper,
 * GetCompleteSourceOrderCode sets _origOrderCode and OriginData, and AdaptOrderCodeVolumeFlow
 * fills OperatingValuesToSet, so the calls must run in that order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Core;
using CYSADEX.Core.Converter;
using CYSADEX.Core.Converter.ProjectConverter;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI.Converter;
using CYSADEX.Core.UI;
using CYSADEX.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.LabControl.Data;
using Tools.Interchange;
using PhysicalMeasure;
using CYSADEX.Core.Service;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Data.Product;
using CYSADEX.Core.ProductData;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;
using AccessoryGroupDefinition = CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Keeps per-item conversion state in instance fields that later calls read. OriginData is
    /// cleared again at the start of each GetCompleteSourceOrderCode call, while
    /// CurrentConverterHelper, _origOrderCode and OperatingValuesToSet keep their last values until
    /// they are overwritten.
    /// </summary>
    public class LabControlToGenericConverter : LegacyToGenericConverterBase
    {
        /// <summary>
        /// Set by GetOrigSerie to the first helper that recognised the source order code. If no
        /// helper matched, it keeps whatever value an earlier call left. GetCompleteSourceOrderCode
        /// calls it without a null check, so GetOrigSerie must have found a match before that call.
        /// </summary>
        protected IConverterHelper CurrentConverterHelper;
        /// <summary>
        /// Cache behind OriginData: GetOldData loads the LabControlData once and returns this value
        /// while it is non-null.
        /// </summary>
        private LabControlData _originData;
        /// <summary>
        /// Backing store for OperatingValuesToSet, filled only by the ELAB branch of
        /// AdaptOrderCodeVolumeFlow.
        /// </summary>
        private Dictionary<String, double> _operatingValuesToSet;
        /// <summary>
        /// Read by ApplyAccessoriesTreatment to decide which control panel, additional device and
        /// transducer to add. Nulled at the start of GetCompleteSourceOrderCode so that each item
        /// loads its own data from its own document.
        /// </summary>
        private LabControlData OriginData
        {
            get { return _originData; }
            set { _originData = value; }
        }
        /// <summary>
        /// Operating values keyed "Vmin", "Vmax", "V1", "V2", "V3" or "Vconst". RetrieveDataObject
        /// iterates them for ELAB codes, so AdaptOrderCodeVolumeFlow must run first in the same
        /// conversion.
        /// </summary>
        private Dictionary<String, double> OperatingValuesToSet
        {
            get { return _operatingValuesToSet; }
            set { _operatingValuesToSet = value; }
        }

        /// <summary>
        /// Registers the LabControl helper, which the GetOrigSerie and GetTargetSerieId loops
        /// consult in list order.
        /// </summary>
        public LabControlToGenericConverter()
        {
            ConverterHelpers.Add(new LabControlConverterHelper());
        }

        /// <summary>
        /// Forwards to the GenericProductData overload; a target of any other type throws
        /// InvalidCastException here.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            this.ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        /// <summary>
        /// Copies the intermediate order code into the target, and on success adapts volume flow,
        /// fills properties and the silencer subposition, then saves. It adds one event for a
        /// CONVERTERTEXT note, one error event on failure, and one info event when the resulting
        /// code differs from OrigOrderCode.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            // The translator is used only for the user-facing texts of the events added below.
            ITranslatingService locator = ServiceLocator.Current.GetInstance<ITranslatingService>();

            OrderCode orderCodeOriginal = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
            string infoText;
            // UpdateTargetOrdercode copies options from _origOrderCode into orderCodeOriginal. A
            // false result marks the position as not convertible. infoText carries the text of a
            // CONVERTERTEXT description with its prefix removed.
            var result = this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, orderCodeOriginal, out infoText);

            // This note is recorded before the result is checked, so a failed conversion can
            // produce both this info event and the error event below.
            if (!string.IsNullOrEmpty(infoText))
            {
                souvenirBag.Add(new ConversionEvent()
                {
                    eventType = ConversionEventType.Info,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = locator.Translate("Important note"),
                    convertedOrdercode = locator.Translate(infoText),
                    message = String.Empty
                });
            }

            if (result)
            {
                // Volume-flow adaption runs for series that start with none of AK, VFR, VME or VMR
                // and are neither of the two Lab-2014 series. It also runs for any code whose
                // presentation contains "ELAB", whatever its series. For example, an AK code with
                // ELAB in its presentation is adapted, while plain "TAM-Lab-2014" is not.
                if ((!orderCodeOriginal.Serie.StartsWith("AK")
                    && !orderCodeOriginal.Serie.StartsWith("VFR")
                    && !orderCodeOriginal.Serie.StartsWith("VME")
                    && !orderCodeOriginal.Serie.StartsWith("VMR")
                    && !orderCodeOriginal.Serie.Equals("TAM-Lab-2014")
                    && !orderCodeOriginal.Serie.Equals("FMS-Lab-2014"))
                    || orderCodeOriginal.CurrentPresentation.Contains("ELAB"))
                {
                    // The unit comes from the target technical property with this fixed id.
                    // AdaptOrderCodeVolumeFlow turns "l/s" into "l_s" and any other value into
                    // "m3_h".
                    string unit = target.Business.TechnicalPropertiesByIdDict[Guid.Parse("BA195867-7CCC-4932-0002-000000000001")].DisplayUnit;
                    this.AdaptOrderCodeVolumeFlow(ref orderCodeOriginal, unit, sourceXmlDocument);
                }
                // An exact type comparison, so types derived from ProductSubItem do not get the
                // "Subproduct" rule set.
                if (item.GetType() == typeof(ProductSubItem))
                { 
                    target.OrderCode.SetRuleSetName("Subproduct");
                }
                // RetrieveDataObject reads _origOrderCode and OperatingValuesToSet, so it must
                // follow UpdateTargetOrdercode and AdaptOrderCodeVolumeFlow.
                this.RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
                this.ConvertSubposition(item, sourceOrdercode, sourceXmlDocument, target, souvenirBag);
                // RetrieveDataObject already ends in state Done. This sets it again after
                // ConvertSubposition has changed accessory selections.
                target.Business.SetCalculationState(CalculationState.Done);
                ServiceLocator.Current.GetInstance<IProjectService>().UpdateData(target);
            }
            // The error event stores the untouched source order code, so the message shows what
            // was lost.
            if (!result)
            {
                souvenirBag.Add(new ConversionEvent()
                {
                    eventType = ConversionEventType.Error,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = locator.Translate("conversion not possible, position will be removed"),
                    message = "error"
                });
            }
            else if (!string.Equals(this.OrigOrderCode, orderCodeOriginal.CurrentPresentation))
            {
                // Reached only on success when the converted presentation differs from
                // OrigOrderCode, which the caller stores before calling. The event records the old
                // and the new code side by side.
                souvenirBag.Add(new ConversionEvent()
                {
                    eventType = ConversionEventType.Info,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = this.OrigOrderCode,
                    convertedOrdercode = orderCodeOriginal.CurrentPresentation,
                    message = String.Empty
                });
            }
        }

        /// <summary>
        /// Entry point for each item. It routes by the original series returned by GetOrigSerie,
        /// which throws if no helper or fallback supplies one.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            ITranslatingService locator = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // Sub-items are converted here only when their parent is a WizardItem. Any other
            // sub-item returns at once, with no event recorded.
            if (item.GetType() == typeof(ProductSubItem) && ((AbstractItem)item).Parent.GetType() != typeof(WizardItem))
            {
                return;
            }

            IProductItem productItem = (IProductItem)item;

            string origSerie = this.GetOrigSerie(productItem.OrderCode);

            // For "CHECK_FOR_ALIEN", the _State/_Serie node of the order-code element decides the
            // path. A value of "DummySerieLab" drops the item without any conversion or event,
            // while any other value, or a missing node, hands the item to the base converter.
            if (origSerie == "CHECK_FOR_ALIEN")
            {
                XElement originalOCNode = this.GetOCElement(sourceXmlDocument);
                if (originalOCNode != null)
                {
                    XElement state = GetSubElementByName(originalOCNode, "_State");
                    if (state != null)
                    {
                        XElement serie = GetSubElementByName(state, "_Serie");
                        if (serie != null)
                        {
                            if (serie.Value != "DummySerieLab") 
                            {
                                // GoOnWithBaseTreatment always returns an empty string, so
                                // origSerie holds no series after any of these calls.
                                origSerie = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                                return;
                            }
                            else
                            {
                                return;
                            }
                        }
                        else
                        {
                            origSerie = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                        }
                    }
                    else
                    {
                        origSerie = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                    }
                }
                else
                {
                    origSerie = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                }
            }
            else if (new[] { "<2.4.0LVC-Vari" }.Contains(origSerie))
            {
                //in diesem Fall muss vorher die sourceOrdercode ermittelt werden und dann die Targetserie nachgeschoben werden und
                GetCompleteSourceOrderCode(productItem.OrderCode, sourceXmlDocument);

                // The call above builds _origOrderCode and OriginData from the XML; its return
                // value is not used here. The target series id comes from the first helper that
                // maps the code, or is -1 when none does.
                int serieTargetId = this.GetTargetSerieId(productItem.OrderCode);

                // CurrentSerie is set to the market-area LVC series before CreateProductData runs,
                // and GetOrigSerie's fallback checks this value on later calls.
                this.CurrentSerie = base.ConverterHelpers[0].GetSerieDueToMarketArea("LVC");

                IProductData target = null;
                // When CreateProductData returns null the item is dropped without an event.
                target = this.CreateProductData(productItem, serieTargetId);
                if (target != null)
                {
                    try
                    {
                        string sourceOrdercode = productItem.OrderCode;
                        // OrigOrderCode is the reference the typed overload compares against to
                        // decide whether to report a changed code.
                        this.OrigOrderCode = sourceOrdercode;
                        this.ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, target, souvenirBag);
                        // The typed overload has already saved the target on success. This second
                        // UpdateData also runs when the conversion failed without throwing.
                        ServiceLocator.Current.GetInstance<IProjectService>().UpdateData(target);
                    }
                    catch (ProductCalculationException)
                    {
                        // Only ProductCalculationException is turned into an error event; any
                        // other exception leaves this method.
                        souvenirBag.Add(new ConversionEvent()
                        {
                            eventType = ConversionEventType.Error,
                            id = item.Id,
                            title = ((IProductItem)item).Title,
                            originalOrdercode = origSerie,
                            convertedOrdercode = locator.Translate("Conversion failed due to calculaction failure, position will be removed"),
                            message = "error"
                        });
                    }
                }
            }
            else
            {
                // Every other series goes through the unchanged base conversion.
                base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
            }
        }

        /// <summary>
        /// Runs the base conversion and always returns an empty string.
        /// </summary>
        private string GoOnWithBaseTreatment(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            String origSerie = string.Empty;
            base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);

            return origSerie;
        }

        /// <summary>
        /// Selects the silencer accessory that matches a silencer product. The first _SilencerData
        /// element in document order supplies its "_id", and GetDataById resolves that id to
        /// product data. Accessory groups are looked up by two fixed ids. Any exception ends the
        /// method without an event, including a non-GUID id, a missing child item, or duplicate
        /// group or accessory matches.
        /// </summary>
        private void ConvertSubposition(IItem item, string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            string silencerId = string.Empty;
            // Walks every descendant element in document order. Only the first _SilencerData found
            // is considered.
            foreach (XElement nD in sourceXmlDocument.Root.DescendantNodes().Where(nD => nD as XElement != null))
            {
                if (nD?.Name?.LocalName == "_SilencerData")
                {
                    XDocument xdoc = new XDocument(new XElement(nD));
                    //2.Schmerzfreie Lösung zur Ermittlung, ob es einen Daten- (child-) Node gibt: Gut genug von ein paar Attributen abgesichert...
                    if (!nD.HasElements)
                    {
                        // A _SilencerData element without child elements ends the search with an
                        // empty id, even if a later element of that name has data.
                        break;
                    }
                    // The "_id" is read from a standalone copy of the element, so the lookup
                    // cannot pick up values elsewhere in the document.
                    silencerId = this.GetStringValue(xdoc, "_id");
                    break;
                }
            }
            if (silencerId != string.Empty)
            {
                try
                {
                    IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
                    IProjectItemConverterService projectItemConverterService = ServiceLocator.Current.GetInstance<IProjectItemConverterService>();
                    SortedDictionary<string, IDictionary<Guid, XDocument>> dicDummies = new SortedDictionary<string, IDictionary<Guid, XDocument>>();
                    Dictionary<Guid, XDocument> dummyDictionary = new Dictionary<Guid, XDocument>();
                    List<IAccessoryGroup> relevantGroups = new List<IAccessoryGroup>();

                    IProductData targetProd = projectService.GetDataById<IProductData>(Guid.Parse(silencerId));

                    // When the stored id resolves to nothing, the first child item of this item is
                    // used instead; an item without children throws here and is caught below.
                    if (targetProd == null)
                    {
                        silencerId = ((AbstractItem)item).Items[0].Id.ToString();
                        targetProd = projectService.GetDataById<IProductData>(Guid.Parse(silencerId));
                    }
                    Guid GroupID = Guid.Parse("DF7A25AE-432C-4B18-823F-DA43720489D8");
                    // SingleOrDefault throws if two groups share the id. A missing first group is
                    // simply not added.
                    IAccessoryGroup g = ((EmptyProductData)target).GetAccessoryData().Groups.SingleOrDefault(x => x.GroupId == GroupID);
                    if (g != null)
                    {
                        relevantGroups.Add(g);
                    }
                    GroupID = Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9");
                    IAccessoryGroup g2 = ((EmptyProductData)target).GetAccessoryData().Groups.SingleOrDefault(x => x.GroupId == GroupID);
                    // The second group is added even when null; the null check in the loop skips
                    // it.
                    relevantGroups.Add(g2);

                    foreach (IAccessoryGroup grp in relevantGroups)
                    {
                        if (grp != null)
                        {
                            // "/000" is removed before "/00" so that, for example, "ABC/000"
                            // becomes "ABC" and not "ABC0". The result must equal an accessory's
                            // full ordercode string.
                            string origPresentation = targetProd.OrderCodePresentation.Replace("/000", string.Empty);
                            origPresentation = origPresentation.Replace("/00", string.Empty);

                            IAccessory accessory =
                                grp.Accessories.Where(a => a.Ordercode?.OrderCodeAsString == origPresentation)
                                    .SingleOrDefault();
                            if (accessory != null)
                            {
                                grp.SelectOrdercode(accessory.Ordercode.OrderCodeAsString);
                            }
                        }
                    }
                }
                catch (Exception exc)
                {
                    //Silencer-Conversion not possible
                }
            }
        }

        /// <summary>
        /// Rewrites the volume-flow options of targetOC from the old LabControlData. ELAB codes get
        /// operating values chosen by the main device signature and return early. All other codes
        /// get min, max and mapping values written, held within the option ranges, written again,
        /// and then converted back into _origOrderCode. Nothing changes when the old data cannot be
        /// loaded.
        /// </summary>
        private void AdaptOrderCodeVolumeFlow(ref OrderCode targetOC, string targetUnit, XDocument sourceXmlDocument)
        {
            IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            LabControlData oldData = null;
            double minVolume = double.NaN;
            double maxVolume = double.NaN;
            double maxMapping = double.NaN;
            double maxMappingUnit = double.NaN;

            // GetOldData returns the cached OriginData when one is already loaded.
            oldData = GetOldData(sourceXmlDocument, projectService);

            if (oldData != null)
            {
                string oldVolumeUnit = oldData.NewOrdercode.GetPart("08").GetOption("07").CurrentPresentation;
                // Option 11 is set to "l_s" only when the unit is exactly "l/s"; any other unit,
                // null included, gives "m3_h".
                targetOC.GetPart("08").GetOption("11").SetCurrent(targetUnit == "l/s" ? "l_s" : "m3_h");
                if (targetOC.CurrentPresentation.Contains("ELAB"))
                {
                    // The signature key of part 12, option 00 decides how the main option of the
                    // old part 05 is found below.
                    string silenID = targetOC.GetPart("12").GetOption("00").CurrentSignature.SignaturKey;
                    IOrderCodeOption mainSilencerOption = null;
                    string mainDevValueSign = string.Empty;
                    switch (silenID)
                    {
                        case "FH":
                            // For "FH", exactly one option with an index above 0 and a key other
                            // than "none" (compared in lower case) may match; two matches make
                            // SingleOrDefault throw.
                            mainSilencerOption = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05").GetOptions().Where(x => x.Index > 0 && x.CurrentSignature.SignaturKey.ToLower() != "none").SingleOrDefault();
                            break;
                        case "RC":
                            // For "RC", the first matching option wins even when several qualify.
                            mainSilencerOption = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05").GetOptions().FirstOrDefault(x => x.Index > 0 && x.CurrentSignature.SignaturKey.ToLower() != "none");
                            break;
                        case "IC":
                            // For "IC", the part 05 presentation is split on '-' and its second
                            // piece is matched. For example, "A-B" matches options presenting "B".
                            // A presentation without '-' throws when the filter runs.
                            string[] setDeviceFunction = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05").CurrentPresentation.Split('-');
                            mainSilencerOption = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05").GetOptions().Where(x => x.Index > 0 && x.CurrentSignature.Presentation == setDeviceFunction[1]).SingleOrDefault();
                            break;
                    }
                    // An unknown silencer id or no matching option gives an empty key. No case
                    // below matches then, and the operating-value dictionary stays empty.
                    mainDevValueSign = mainSilencerOption?.CurrentSignature.SignaturKey ?? string.Empty;
                    // Double.Equals, unlike ==, treats NaN as equal to NaN, so this tests for a
                    // missing value. Missing values fall back to 1 and 9999999. Otherwise the
                    // value is multiplied by 3.6, so 100 becomes 360.
                    minVolume = oldData.VolumeFlowMin.Equals(double.NaN) ? 1 : oldData.VolumeFlowMin * 3.6;
                    maxVolume = oldData.VolumeFlowMax.Equals(double.NaN) ? 9999999 : oldData.VolumeFlowMax * 3.6;

                    IOrderCodePart part = targetOC.GetPart("08");
                    var opValDic = new Dictionary<String, double>();

                    // Each device-type key writes its own options of part 08 and records the
                    // operating values RetrieveDataObject later applies.
                    switch (mainDevValueSign)
                    {
                        case "DS":
                        case "VD":
                        case "DV":
                        case "E0":
                        case "E2":
                        case "FH-VD":
                        case "FH-DS":
                        case "FH-DV":
                            {
                                var rangeV1 = part.GetOption("01").Range;
                                var rangeV2 = part.GetOption("02").Range;
                                // This holds minVolume within the range. With a range of 50..500,
                                // 20 gives 50 and 600 gives 500.
                                var vMin = Math.Min(Math.Max(rangeV1.Min, minVolume), rangeV1.Max);
                                // This holds maxVolume within the range. With a range of 50..500,
                                // 900 gives 500 and 20 gives 50.
                                var vMax = Math.Min(Math.Max(rangeV2.Min, maxVolume), rangeV2.Max);
                                part.GetOption("01").SetCurrentSignatureValue(vMin, true);
                                part.GetOption("02").SetCurrentSignatureValue(vMax, true);
                                opValDic.Add("Vmin", vMin);
                                opValDic.Add("Vmax", vMax);
                            }
                            break;
                        case "2P":
                        case "FH-2P":
                            {
                                // For two-point devices, options 19 and 20 get min and max held
                                // within their own ranges, stored as V1 and V2.
                                var rangeV1D2P = part.GetOption("19").Range;
                                var rangeV2D2P = part.GetOption("20").Range;
                                var val1D2P = Math.Min(Math.Max(rangeV1D2P.Min, minVolume), rangeV1D2P.Max);
                                var val2D2P = Math.Min(Math.Max(rangeV2D2P.Min, maxVolume), rangeV2D2P.Max);
                                part.GetOption("19").SetCurrentSignatureValue(val1D2P, true);
                                part.GetOption("20").SetCurrentSignatureValue(val2D2P, true);
                                opValDic.Add("V1", val1D2P);
                                opValDic.Add("V2", val2D2P);
                            }
                            break;
                        case "3P":
                        case "FH-3P":
                            {
                                // For three-point devices, the clamped values from the ranges of
                                // options 19 and 21 go only into the dictionary. The options
                                // themselves are set from their current presentations: 19 to the
                                // larger of minVolume and its value, and 20 and 21 to the smaller
                                // of maxMapping or maxVolume and their values. For example,
                                // minVolume 360 with option 19 at 200 sets 19 to 360.
                                var rangeV1D3P = part.GetOption("19").Range;
                                var rangeV2D3P = part.GetOption("21").Range;
                                var val1D3P = Math.Min(Math.Max(rangeV1D3P.Min, minVolume), rangeV1D3P.Max);
                                var val2D3P = Math.Min(Math.Max(rangeV2D3P.Min, maxVolume), rangeV2D3P.Max);
                                // The middle value is VolumeFlow2 times 3.6, or the current value
                                // of option 20 when VolumeFlow2 is missing. It is stored as V2
                                // without clamping.
                                maxMapping = oldData.VolumeFlow2.Equals(double.NaN) ? double.Parse(part.GetOption("20").CurrentPresentation) : oldData.VolumeFlow2 * 3.6;
                                part.GetOption("19").SetCurrentSignatureValue(Math.Max(minVolume, double.Parse(part.GetOption("19").CurrentPresentation)), true);
                                part.GetOption("20").SetCurrentSignatureValue(Math.Min(maxMapping, double.Parse(part.GetOption("20").CurrentPresentation)), true);
                                part.GetOption("21").SetCurrentSignatureValue(Math.Min(maxVolume, double.Parse(part.GetOption("21").CurrentPresentation)), true);
                                opValDic.Add("V1", val1D3P);
                                opValDic.Add("V2", maxMapping);
                                opValDic.Add("V3", val2D3P);
                            }
                            break;
                        case "F":
                        case "FH-F":
                            {
                                var rangeV = part.GetOption("09").Range;
                                // For constant flow, only option 09 is set, to maxVolume held
                                // within its range.
                                var valF = Math.Min(Math.Max(rangeV.Min, maxVolume), rangeV.Max);
                                part.GetOption("09").SetCurrentSignatureValue(valF, true);
                                opValDic.Add("Vconst", valF);
                            }
                            break;
                        case "RS":
                        case "RE":
                        case "PC":
                            // These keys add no operating values. When the old part 08 is visible,
                            // they copy its presentations by pairs: old 01, 02 and 03 go to 31, 32
                            // and 33, old 04 to 14, 05 to 15, 06 to 12, and 10 to 10.
                            if (((OrderCode)oldData.Code.OriginalOrderCode).GetPart("08").AccessState == AccessState.Visible)
                            {
                                var oldGeoPart = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("08");
                                part.GetOption("31").SetCurrentSignatureValue(oldGeoPart.GetOption("01").CurrentPresentation, true);
                                part.GetOption("32").SetCurrentSignatureValue(oldGeoPart.GetOption("02").CurrentPresentation, true);
                                part.GetOption("33").SetCurrentSignatureValue(oldGeoPart.GetOption("03").CurrentPresentation, true);
                                part.GetOption("14").SetCurrentSignatureValue(oldGeoPart.GetOption("04").CurrentPresentation, true);
                                part.GetOption("15").SetCurrentSignatureValue(oldGeoPart.GetOption("05").CurrentPresentation, true);
                                part.GetOption("12").SetCurrentSignatureValue(oldGeoPart.GetOption("06").CurrentPresentation, true);
                                part.GetOption("10").SetCurrentSignatureValue(oldGeoPart.GetOption("10").CurrentPresentation, true);
                            }
                            break;
                    }

                    // The dictionary is stored even when empty. The return skips the clamping and
                    // the write-back into _origOrderCode done for non-ELAB codes.
                    this.OperatingValuesToSet = opValDic;
                    return;
                }
                else if (targetOC.CurrentPresentation.Contains("Easy")
                    || targetOC.CurrentPresentation.StartsWith("VFC")
                    || targetOC.CurrentPresentation.StartsWith("LVC")
                    || targetOC.CurrentPresentation.StartsWith("RN-Ex")
                    || targetOC.CurrentPresentation.StartsWith("EN-Ex")
                    || targetOC.CurrentPresentation.StartsWith("VFL"))
                {
                    // For these series, a missing maximum falls back to VolumeFlowMaxMapping, or
                    // to 1 when that is missing too. For example, VolumeFlowMax NaN with mapping
                    // 500 gives maxVolume 500. The mapping option 09 gets the same value.
                    minVolume = oldData.VolumeFlowMin.Equals(double.NaN) ? 1 : oldData.VolumeFlowMin * 3.6;
                    maxVolume = oldData.VolumeFlowMax.Equals(double.NaN) ? 9999999 : oldData.VolumeFlowMax * 3.6;
                    if (maxVolume == 9999999)
                    {
                        maxVolume = oldData.VolumeFlowMaxMapping.Equals(double.NaN) ? 1 : (double)oldData.VolumeFlowMaxMapping;
                    }
                    maxMappingUnit = maxVolume;
                    // An LVC code whose minimum ended up as 1, including the case where
                    // VolumeFlowMin was missing, gets "F" in part 05, option 01.
                    if (targetOC.CurrentPresentation.Contains("LVC") && minVolume == 1)
                    {
                        targetOC.GetPart("05").GetOption("01").SetCurrent("F");
                    }
                }
                else
                {
                    // Other series take options 01 and 03 of the old NewOrdercode, convert them
                    // from the _origOrderCode unit to the target unit, and round to whole numbers.
                    // double.Parse uses the current culture and throws on a null presentation,
                    // which propagates to the caller.
                    minVolume = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(oldData.NewOrdercode?.GetPart("08").GetOption("01").CurrentPresentation), targetUnit).Value, 0);
                    maxVolume = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(oldData.NewOrdercode?.GetPart("08").GetOption("03").CurrentPresentation), targetUnit).Value, 0);
                    maxMappingUnit = maxVolume;
                }

                // Values are written only when all three are numbers. A NaN left by an earlier
                // step skips this first write.
                if (!minVolume.Equals(double.NaN))
                {
                    if (!maxVolume.Equals(double.NaN))
                    {
                        if (!maxMappingUnit.Equals(double.NaN))
                        {
                            targetOC.GetPart("08").GetOption("01").SetCurrentSignatureValue(minVolume.ToString(), true);
                            targetOC.GetPart("08").GetOption("02").SetCurrentSignatureValue(maxVolume.ToString(), true);
                            targetOC.GetPart("08").GetOption("09")?.SetCurrentSignatureValue(maxMappingUnit.ToString(), true);
                        }
                    }
                }

                //falls die Werte außerhalb des erlaubten Bereich liegen, innerhalb setzen
                double minVolumeOC = targetOC.GetPart("08").GetOption("01").Range.Min;
                // The bounds for maxVolume are the Range.Min and Range.Max of option 02, just as
                // option 01's bounds limit minVolume.
                double maxVolumeOC = targetOC.GetPart("08").GetOption("02").Range.Min;
                // Without option 09 the mapping value is held only within 1 and 9999999.
                double maxMappingOC = 1;
                double maxMappingOCMax = 9999999;
                if (targetOC.GetPart("08").GetOption("09") != null)
                {
                    maxMappingOC = targetOC.GetPart("08").GetOption("09").Range.Min;
                    maxMappingOCMax = targetOC.GetPart("08").GetOption("09").Range.Max;
                }

                double maxOCVol = targetOC.GetPart("08").GetOption("01").Range.Max;
                double maxOCRange = targetOC.GetPart("08").GetOption("02").Range.Max;

                // Each value is held within its bounds; with a range of 50 to 500, 20 gives 50 and
                // 600 gives 500. A NaN fails both comparisons, stays NaN, and then blocks the
                // write below.
                minVolume = minVolume < minVolumeOC ? minVolumeOC : (minVolume > maxOCVol) ? maxOCVol : minVolume;
                maxVolume = maxVolume < maxVolumeOC ? maxVolumeOC : (maxVolume > maxOCRange) ? maxOCRange : maxVolume;
                maxMappingUnit = maxMappingUnit < maxMappingOC ? maxMappingOC : (maxMappingUnit > maxMappingOCMax) ? maxMappingOCMax : maxMappingUnit;

                if (!minVolume.Equals(double.NaN))
                {
                    if (!maxVolume.Equals(double.NaN))
                    {
                        if (!maxMappingUnit.Equals(double.NaN))
                        {
                            targetOC.GetPart("08").GetOption("01").SetCurrentSignatureValue(minVolume.ToString(), true);
                            targetOC.GetPart("08").GetOption("02").SetCurrentSignatureValue(maxVolume.ToString(), true);
                            targetOC.GetPart("08").GetOption("09")?.SetCurrentSignatureValue(maxMappingUnit.ToString(), true);

                            // For the four listed 2014 series, converted values are divided by 3.6
                            // before being written back; for all others the divisor is 1.
                            double vFDeviceFactor = new[] { "EN-2014", "EN-Ex-2014", "RN-2014", "RN-Ex-2014" }.Contains(targetOC.Serie) ? 3.6 : 1;

                            // The clamped values are converted and written back into
                            // _origOrderCode: min to option 01, max to option 03 and mapping to
                            // option 09. With equal units and divisor 3.6, a max of 720 becomes
                            // 200.
                            IOrderCodeOption minValue = this._origOrderCode.GetPart("08").GetOption("01");
                            minVolume = Math.Round((double)this.GetVolumeFlowFactor(minVolume, targetUnit).Value / vFDeviceFactor, 0);
                            minValue.SetCurrentSignatureValue(minVolume.ToString(), true);
                            IOrderCodeOption maxValue = this._origOrderCode.GetPart("08").GetOption("03");
                            maxVolume = Math.Round((double)this.GetVolumeFlowFactor(maxVolume, targetUnit).Value / vFDeviceFactor, 0);
                            maxValue.SetCurrentSignatureValue(maxVolume.ToString(), true);
                            IOrderCodeOption devValue = this._origOrderCode.GetPart("08").GetOption("09");
                            // When _origOrderCode has no option 09, min and max are already
                            // written and the mapping value is not.
                            if (devValue == null)
                            {
                                return;
                            }
                            maxMappingUnit = Math.Round((double)this.GetVolumeFlowFactor(maxMappingUnit, targetUnit).Value / vFDeviceFactor, 0);
                            devValue.SetCurrentSignatureValue(maxMappingUnit.ToString(), true);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Asks each helper in list order and keeps the first match, remembering that helper as
        /// CurrentConverterHelper. With no match and an empty CurrentSerie, it falls back to
        /// OrigSerie. It throws if the result is still empty, which also happens when a helper
        /// matches but returns an empty series.
        /// </summary>
        protected override string GetOrigSerie(string sourceOrdercode)
        {
            string origSerie = string.Empty;
            string resultSrie = string.Empty;

            foreach (IConverterHelper helper in this.ConverterHelpers)
            {
                if (helper.TryGetOrigSerieBySerie(sourceOrdercode, out resultSrie))
                {
                    origSerie = resultSrie;
                    this.CurrentConverterHelper = helper;
                    break;
                }
            }
            if (origSerie == string.Empty && string.IsNullOrEmpty(this.CurrentSerie))
            {
                origSerie = this.OrigSerie;
            }
            if (origSerie == string.Empty)
            {
                throw new Exception("get original serie failed");
            }

            return origSerie;
        }

        /// <summary>
        /// Returns the id of the series that the first matching helper names, or -1 when no helper
        /// maps the code.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            int targetSerieId = -1;
            string targetSerie;

            foreach (IConverterHelper helper in this.ConverterHelpers)
            {
                if (helper.TryGetSerieNameBySerie(sourceOrdercode, out targetSerie))
                {
                    targetSerieId = this.GetSerieIdBySerie(targetSerie);
                    break;
                }
            }

            return targetSerieId;
        }

        /// <summary>
        /// Builds the intermediate order code for the new series and stores it in _origOrderCode.
        /// It first patches the _Serie value in the source XML, then loads OriginData from that
        /// patched document. Next it copies the GenConv-relevant options of parts 0 to 8 from the
        /// loaded NewOrdercode into a fresh order code. It returns the unmodified presentation, or
        /// null when no code was built.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            string newSerie = string.Empty;
            SyntaxParser sp = new SyntaxParser();
            OrderCode orderCodeOrigNew = null;
            // Clearing the cache makes GetOldData load this document rather than reuse the
            // previous item's data.
            this.OriginData = null;
            XElement sourceXOrderCodeElement;

            XElement xElementOCElement = this.GetOCElement(sourceXmlDocument);

            if (xElementOCElement != null)
            {
                // CurrentConverterHelper must already be set by GetOrigSerie. The new series may
                // be "TAKE_ORIGINAL", which skips both the patch and the copy.
                CurrentConverterHelper.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out newSerie);
                XElement statiscitsDictionaryElement = GetSubElementByName(xElementOCElement, "_State");
                if (statiscitsDictionaryElement != null)
                {
                    sourceXOrderCodeElement = GetSubElementByName(statiscitsDictionaryElement, "_Serie");
                    // An empty _Serie value is treated as a reference. Its first attribute holds
                    // an id, and the element whose first attribute is "Id" with that value
                    // receives the new series. A non-empty _Serie value is overwritten directly.
                    if (sourceXOrderCodeElement != null && sourceXOrderCodeElement.Value == string.Empty)
                    {
                        string zRef = sourceXOrderCodeElement.FirstAttribute.Value;
                        sourceXmlDocument.Elements().DescendantNodes()
                            .Where(x => x.NodeType == XmlNodeType.Element)
                            .Where(y => ((XElement)y).HasAttributes
                                && ((XElement)y).FirstAttribute.Value == zRef
                                    && ((XElement)y).FirstAttribute.Name.LocalName == "Id")
                            .Cast<XElement>()
                            .FirstOrDefault().SetValue(newSerie);
                    }
                    else if (sourceXOrderCodeElement != null && !newSerie.Equals("TAKE_ORIGINAL"))
                    {
                        sourceXOrderCodeElement.SetValue(newSerie);
                    }
                }
            }
            this.OriginData = null;
            // The load reads the document after the series patch, so the loaded data reflect the
            // new series.
            this.OriginData = GetOldData(sourceXmlDocument, projectService);

            var sb = new StringBuilder();
            if (this.OriginData != null)
            {
                sb.Append($"{this.OriginData.OrderCode.DisplaySerie}x");
                // With "TAKE_ORIGINAL" no new code is built. _origOrderCode becomes null, and
                // UpdateTargetOrdercode then takes its base path.
                if (!newSerie.Equals("TAKE_ORIGINAL"))
                {
                    IOrderCode alienOrderCode = this.OriginData.NewOrdercode;
                    orderCodeOrigNew = (OrderCode)OCService.GetInstance().GetOrdercode(newSerie, true, true, false);
                    // Parts are visited by index 0 to 8 inclusive. Parts without options and the
                    // "08" part are skipped; part 08 is handled after the loop. Each index has its
                    // own try, so a failure stops only the rest of that part.
                    for (int i = 0; i <= 8; i++)
                    {
                        try
                        {
                            if (orderCodeOrigNew.GetPart(i)?.GetOptions() == null)
                            {
                                continue;
                            }
                            if (orderCodeOrigNew.GetPart(i).Key == "08")
                            {
                                continue;
                            }
                            foreach (IOrderCodeOption targetOption in orderCodeOrigNew.GetPart(i)?.GetOptions()?.Where(x => x.GenConvRelevant))
                            {
                                // The part key is taken from the loaded code at the same index and
                                // then used to address both codes, so both must have the same key
                                // at each index.
                                string targetPartKey = alienOrderCode.GetPart(i).Key;

                                //2017-12-29 Mantis - 158152
                                if (i == 1)
                                {
                                    // Options 02 and 03 of part index 1 are never copied.
                                    if (targetOption.Key == "02" || targetOption.Key == "03")
                                    {
                                        continue;
                                    }
                                }

                                string targetOptionKey = targetOption.Key;
                                // The source marker is the GenConvPresentation of the current
                                // signature. When that is empty, the key of a signature with an
                                // empty presentation is used instead. When that is also empty, the
                                // marker becomes "DONOTHING" and the option is left untouched.
                                string p = alienOrderCode.GetPart(targetPartKey)?.GetOption(targetOptionKey)?.CurrentSignature?.GenConvPresentation;
                                if (string.IsNullOrEmpty(p))
                                {
                                    //Hack for enhanced Default the vendor has testet
                                    p = alienOrderCode.GetPart(targetPartKey)?.GetOption(targetOptionKey)?.GetSignatures().Where(x => x.Presentation.Equals(string.Empty)).FirstOrDefault()?.SignaturKey;
                                    if (string.IsNullOrEmpty(p))
                                    {
                                        p = "DONOTHING";
                                    }
                                }
                                IOrderCodeOption Ioo = orderCodeOrigNew.GetPart(targetPartKey).GetOption(targetOptionKey);
                                // For "DummySigGenConvPresentation", the loaded code's current
                                // presentation is evaluated against the new code and set as a
                                // signature value, with false as the second argument.
                                if (p.Equals("DummySigGenConvPresentation"))
                                {
                                    p = alienOrderCode.GetPart(targetPartKey).GetOption(targetOptionKey).CurrentSignature.Presentation;
                                    string srcPresentation = sp.EvaluatePresentation(p, orderCodeOrigNew);
                                    if (!p.Equals("DONOTHING"))
                                    {
                                        Ioo.SetCurrentSignatureValue(srcPresentation, false);
                                    }
                                }
                                else
                                {
                                    // "DONOTCONVERT" copies the current presentation unchanged.
                                    // Any other marker except "DONOTHING" is evaluated by the
                                    // SyntaxParser. When the option already shows the result, only
                                    // its rules are forced; otherwise the option is set and a
                                    // CONVERTERTEXT description is carried over with its prefix
                                    // kept.
                                    string targetPresentation = sp.EvaluatePresentation(p, orderCodeOrigNew);
                                    if (p.Equals("DONOTCONVERT"))
                                    {
                                        string trgPresentation = alienOrderCode.GetPart(targetPartKey).GetOption(targetOptionKey).CurrentPresentation;
                                        Ioo.SetCurrent(trgPresentation);
                                    }
                                    else if (!p.Equals("DONOTHING"))
                                    {
                                        if (Ioo.CurrentPresentation == targetPresentation)
                                        {
                                            ((ISegmentView)Ioo).ForceRules(true);
                                        }
                                        else
                                        {
                                            Ioo.SetCurrent(targetPresentation);
                                            string t = alienOrderCode.GetPart(targetPartKey)?.GetOption(targetOptionKey)?.CurrentSignature?.Description;
                                            if (t != null && t.StartsWith("CONVERTERTEXT:"))
                                            {
                                                Ioo.CurrentSignature.SetDescription(alienOrderCode.GetPart(targetPartKey).GetOption(targetOptionKey).CurrentSignature.Description);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        catch
                        {
                        }
                    }
                }
            }
            if (orderCodeOrigNew != null)
            {
                // Except for TAM and FMS series, options 01 and 03 of part 08 take the
                // presentations of the loaded NewOrdercode, since the loop above skipped that
                // part.
                if (!newSerie.Contains("TAM")
                    && !newSerie.Contains("FMS"))
                {
                    orderCodeOrigNew.GetPart("08").GetOption("01").SetCurrentSignatureValue(this.OriginData.NewOrdercode.GetPart("08").GetOption("01").CurrentPresentation, true);
                    orderCodeOrigNew.GetPart("08").GetOption("03").SetCurrentSignatureValue(this.OriginData.NewOrdercode.GetPart("08").GetOption("03").CurrentPresentation, true);
                }
            }
            // _origOrderCode is read later by UpdateTargetOrdercode, AdaptOrderCodeVolumeFlow,
            // GetVolumeFlowFactor and RetrieveDataObject.
            this._origOrderCode = orderCodeOrigNew;
            return orderCodeOrigNew?.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Returns OriginData when cached, otherwise loads LabControlData from the document and
        /// caches it if non-null. A null result is not cached, so the next call loads again. Any
        /// load exception gives null.
        /// </summary>
        private LabControlData GetOldData(XDocument sourceXmlDocument, IProjectService projectService)
        {
            LabControlData oldData;
            try
            {
                if (this.OriginData == null)
                {
                    oldData = projectService.Load<LabControlData>(sourceXmlDocument);
                    if (oldData != null)
                    {
                        this.OriginData = oldData;
                    }
                }
                else
                {
                    oldData = this._originData;
                }
            }
            catch (Exception)
            {
                return null;
            }

            return oldData;
        }

        /// <summary>
        /// Writes quantity, volume-flow values and differential pressure into the target
        /// properties, then applies silencer and accessory selections. Calculation is disabled
        /// while writing and set to Done at the end. Any exception, such as a property id missing
        /// from the dictionary, is swallowed and skips the remaining steps.
        /// </summary>
        protected virtual void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            target.Business.SetCalculationState(CalculationState.Disabled);

            try
            {
                base.dd = new clsUnits(this.GetCurrentMetric());

                //1. Quantity
                foreach (XElement nD in sourceXmlDocument.Root.DescendantNodes().Where(nD => nD as XElement != null))
                {
                    if (nD.Name.LocalName == "_Quantity")
                    {
                        target.Quantity = (int)base.GetDoubleValue(nD);
                        break;
                    }
                }

                GetSubElementByName(sourceXmlDocument.Root, "_SeriesData");

                // For ELAB codes, Vmax, V1, V2 and V3 go to their properties. Vmin and Vconst have
                // no case and are ignored.
                if (_origOrderCode.CurrentPresentation.Contains("ELAB"))
                {
                    foreach (var value in OperatingValuesToSet)
                    {
                        switch (value.Key)
                        {
                            case "Vmax":
                                this.SetTarget(value.Value, clsUnits.eUnit.None, targetProperties[Guid.Parse("BA195867-7CCC-4932-0002-000000000001")]);
                                break;
                            case "V1":
                                this.SetTarget(value.Value, clsUnits.eUnit.None, targetProperties[Guid.Parse("E01746B0-9342-444F-A9FE-50C81768B90D")]);
                                break;
                            case "V2":
                                this.SetTarget(value.Value, clsUnits.eUnit.None, targetProperties[Guid.Parse("4FB3B8ED-3A9C-48AE-A294-853C01BCD309")]);
                                break;
                            case "V3":
                                this.SetTarget(value.Value, clsUnits.eUnit.None, targetProperties[Guid.Parse("9D71D015-5BE9-4F2D-8517-29217714DA17")]);
                                break;
                            default: break;
                        }
                    }
                }
                else
                {
                    // Codes with the VFR alias or an AK series get no volume-flow properties here.
                    if (_origOrderCode.SerieAlias != "VFR" && !_origOrderCode.Serie.StartsWith("AK"))
                    {
                        string unit = targetProperties[Guid.Parse("BA195867-7CCC-4932-0002-000000000001")].DisplayUnit;
                        string[] convSeriesEN = { "EN", "RN", "RN-Ex" };
                        string[] convSeriesTVMToVMR = { "TVM", "TVR-Ex", "EN-Ex", "VFC", "VMR" };
                        bool handOverMappingValue = false;
                        // For EN, RN and RN-Ex codes without part 04, or with option key "None" or
                        // "00H", the max value comes from option 03 of a freshly loaded old code,
                        // not the cached OriginData. A failure here is swallowed, and the peak and
                        // average values are still set.
                        if (convSeriesEN.Contains(_origOrderCode.SerieAlias)
                            && (_origOrderCode.GetPart("04") == null
                                || _origOrderCode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey == "None"
                                || _origOrderCode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey == "00H"))
                        {
                            IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
                            LabControlData oldData = null;
                            try
                            {
                                oldData = projectService.Load<LabControlData>(sourceXmlDocument);
                                var mappingValue = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(oldData.NewOrdercode?.GetPart("08").GetOption("03").CurrentPresentation), unit).Value, 0);
                                this.SetTarget(mappingValue, clsUnits.eUnit.None, targetProperties[Guid.Parse("BA195867-7CCC-4932-0002-000000000001")]);
                            }
                            catch (Exception)
                            {
                            }
                        }
                        else if (!convSeriesTVMToVMR.Contains(_origOrderCode.SerieAlias)
                            && target.OrderCode.GetPart("05")?.GetOption("01").CurrentSignature.SignaturKey == "F")
                        {
                            // For constant-flow codes outside the listed series, the value of
                            // option 09 is used, and the flag makes peak and average both take it.
                            handOverMappingValue = true;
                            double resultingMappingValue = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(target.OrderCode.GetPart("08").GetOption("09").CurrentPresentation), unit).Value, 0);
                            this.SetTarget(resultingMappingValue, clsUnits.eUnit.None, targetProperties[Guid.Parse("BA195867-7CCC-4932-0002-000000000001")]);
                        }
                        else
                        {
                            // Otherwise the main property gets the smaller of option 02's current
                            // value and its range maximum. For example, 800 with a range maximum
                            // of 600 gives 600.
                            double vfBaseValueMax = (double)target.OrderCode.GetPart("08").GetOption("02").Range.Max;
                            double vfOrderCodeValueMax = double.Parse(target.OrderCode.GetPart("08").GetOption("02").CurrentPresentation);
                            SetTarget(Math.Min(vfOrderCodeValueMax, vfBaseValueMax), clsUnits.eUnit.None, targetProperties[Guid.Parse("BA195867-7CCC-4932-0002-000000000001")]);
                        }

                        //Prevent target data updater from using standard procedure
                        var peak = double.NaN;
                        var avg = double.NaN;

                        if (handOverMappingValue)
                        {
                            peak = avg = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(target.OrderCode.GetPart("08").GetOption("09").CurrentPresentation), unit).Value, 0);
                        }
                        else
                        {
                            // Without the flag, option 01 feeds the peak property and option 02
                            // the average property, each converted to the display unit and
                            // rounded.
                            peak = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(target.OrderCode.GetPart("08").GetOption("01").CurrentPresentation), unit).Value, 0);
                            avg = Math.Round((double)this.GetVolumeFlowFactor(double.Parse(target.OrderCode.GetPart("08").GetOption("02").CurrentPresentation), unit).Value, 0);
                        }

                        this.SetTarget(peak, clsUnits.eUnit.None, targetProperties[Guid.Parse("4701ED82-4B8B-4B5F-852F-5BC723BB8BF6")]);
                        this.SetTarget(avg, clsUnits.eUnit.None, targetProperties[Guid.Parse("75ABF422-D86A-4A32-8614-4160196BCFF6")]);
                    }
                }
                //3. differential pressure
                XElement dPElement = GetSubElementByName(sourceXmlDocument.Root, "_dp");
                // The _dp value is written with the Pascals unit.
                double target_deltaP = base.GetDoubleValue(dPElement);
                this.SetTarget(target_deltaP, clsUnits.eUnit.Pascals, targetProperties[Guid.Parse("79CD403B-3F03-4FCB-9C84-9045B45689BF")]);
                //4. SilencerData
                this.ApplySilencerTreatment(sourceXmlDocument, target);
                // Runs only when the silencer step did not throw, because both share the
                // surrounding try.
                this.ApplyAccessoriesTreatment(sourceXmlDocument, target);
            }
            catch (Exception)
            {
            }

            target.Business.SetCalculationState(CalculationState.Done);

        }

        /// <summary>
        /// Parses the first "_OrderCode" inside _SilencerData into series, plate type, two
        /// dimension values and cladding. From these it builds a prefix, adds the single matching
        /// accessory from the "Silencer" group, and stores a list filter. For example,
        /// "CAX-1/20x30/GZ/Y" gives series "CA", plate "X", values "20" and "30", and prefix
        /// "CAX/20x30/GZ". A code without a second '/' segment throws.
        /// </summary>
        private void ApplySilencerTreatment(XDocument sourceXmlDocument, GenericProductData target)
        {
            XElement silencerElement = GetSubElementByName(sourceXmlDocument.Root, "_SilencerData");
            if (silencerElement != null && silencerElement.HasElements)
            {
                //find orderCode of the silencer
                XDocument doc = new XDocument(new XElement(silencerElement));
                string silencerOrdercode = this.GetFirstStringValue(doc, "_OrderCode");
                string[] parts = silencerOrdercode.Split('/');

                string serieSilencerSource = parts.First().Split('-').First();
                string series = string.Empty;
                string plateType = string.Empty;
                string devValue = parts[1].Split('x')[0];
                string devValueReplacement = string.Empty;
                // Without an 'x' in the second segment the replacement stays empty and the prefix
                // ends in "x".
                if (parts[1].Split('x').Count() > 1)
                {
                    devValueReplacement = parts[1].Split('x')[1];
                }

                string claddType = string.Empty;

                // "CAK" is tested before "CA" because every "CAK" code also starts with "CA".
                if (silencerOrdercode.StartsWith("CAK"))
                {
                    series = "CAK";
                    if (silencerOrdercode.Contains("/GZ/"))
                    {
                        claddType = "GZ";
                    }
                    else if (silencerOrdercode.Contains("/00/"))
                    {
                        claddType = string.Empty;
                    }
                    else
                    {
                        // A CAK code with neither "/GZ/" nor "/00/" throws. RetrieveDataObject
                        // catches it, so no accessories are applied either.
                        throw new Exception();
                    }
                }
                else if (silencerOrdercode.StartsWith("CA"))
                {
                    series = "CA";
                    plateType = serieSilencerSource.Substring(series.Length);
                    if (silencerOrdercode.Contains("/GZ/"))
                    {
                        claddType = "GZ";
                    }
                    else if (silencerOrdercode.Contains("GE/"))
                    {
                        // "GE/" is searched without a leading slash and only after "/GZ/" fails to
                        // match.
                        claddType = "GE";
                    }
                    else if (silencerOrdercode.Contains("/00/"))
                    {
                        claddType = string.Empty;
                    }
                    else
                    {
                        throw new Exception();
                    }
                }
                else if (silencerOrdercode.StartsWith("CS") || silencerOrdercode.StartsWith("CF"))
                {
                    // Both CS and CF codes get the series "CS", with the plate type taken from the
                    // characters after the first two.
                    series = "CS";
                    plateType = serieSilencerSource.Substring(series.Length);
                }
                else
                {
                    // Other codes use the whole piece before the first '-' as the series.
                    series = serieSilencerSource;
                }

                string ocSearchFilter = series + plateType + "/" + devValue + "x" + devValueReplacement;
                if (!string.IsNullOrWhiteSpace(claddType))
                {
                    ocSearchFilter += "/" + claddType;
                }

                //search in silencer Accessories if installed

                IAccessoryGroup accessories = ((EmptyProductData)target).GetAccessoryData().GetGroup("Silencer");
                // The group definition is passed to the list filters built below.
                AccessoryGroupDefinition accDef = accessories.Definition as AccessoryGroupDefinition;
                // Single throws unless exactly one accessory has this name and an ordercode
                // starting with the prefix.
                IAccessory newAcc = accessories.Accessories.Single(a => a.Name == series && a.Ordercode.OrderCodeAsString.StartsWith(ocSearchFilter));

                AccessorySelectionData asd = CreateAccessorySelectionData(accessories.GroupId, newAcc.Id, newAcc.Ordercode.OriginalOrderCode as IOrderCode, 1);

                target.Business.AddOrUpdateAccessory(asd, null);

                //now set list filter
                //_silencerType (Häufig) und _silencerTyp – SpacerCover und Schalldämmer
                //_critHighSpeed(_cladding) 2020-01-08 in 366598 discussed: no need for this criterion in hidden dec structure
                string sldFilter = string.Empty;
                // TX, TS and CAK get the simple filter. CA and CS get the complex one, limited to
                // the series with "-2014", the plate type and the replacement value. Other series
                // leave the filter empty, and that empty value still replaces ListFilterData.
                switch (series)
                {
                    case "TX":
                    case "TS":
                    case "CAK":
                        ListFilterSimpleSilencers silencerSet = new ListFilterSimpleSilencers(target.OrderCode, accDef, null);
                        silencerSet.CladdingType = ListProductSelectorFilterType.Both;
                        silencerSet.SilencerType = ListProductSelectorFilterType.Without;
                        sldFilter = silencerSet.GetData();
                        break;
                    case "CA":
                    case "CS":
                    case "CF":
                        ListFilterComplexSilencers csilencerSet = new ListFilterComplexSilencers(target.OrderCode, accDef, null);
                        csilencerSet.CladdingType = ListProductSelectorFilterType.Both;
                        csilencerSet.SilencerType = ListProductSelectorFilterType.Without;
                        csilencerSet.SetAllowedValues(new List<string> { series + "-2014" },
                            new List<string> { plateType },
                            new List<string> { devValueReplacement });
                        sldFilter = csilencerSet.GetData();
                        break;
                }
                target.Business.ListFilterData = sldFilter;
            }
        }

        /// <summary>
        /// Adds the control panel, then the additional device and the transducer, as accessories.
        /// This runs only when _AdditionalDeviceData has child elements, OriginData is loaded and a
        /// control panel exists; the other two are added only alongside a control panel. Each
        /// accessory's name must equal the full presentation, and Single throws on zero or several
        /// matches.
        /// </summary>
        private void ApplyAccessoriesTreatment(XDocument sourceXmlDocument, GenericProductData target)
        {
            string oc;
            string seriesControlPanel = string.Empty;
            XElement deviceElement = GetSubElementByName(sourceXmlDocument.Root, "_AdditionalDeviceData");
            if (deviceElement != null && deviceElement.HasElements)
            {
                if (OriginData != null)
                {
                    if (OriginData.HasControlPanel)
                    {
                        oc = OriginData.ControlPanelOrdercode.CurrentPresentation;
                        seriesControlPanel = OriginData.ControlPanelOrdercode.CurrentPresentation;
                        var cpGroup = ((EmptyProductData)target).GetAccessoryData().GetGroup("Control panels");
                        var appliedAccessory = cpGroup.Accessories
                            .Single(a => a.Name == seriesControlPanel && a.Ordercode.OrderCodeAsString.StartsWith(oc));

                        var selectionData = CreateAccessorySelectionData(cpGroup.GroupId, appliedAccessory.Id, appliedAccessory.Ordercode.OriginalOrderCode as IOrderCode, 1);

                        target.Business.AddOrUpdateAccessory(selectionData, null);

                        if (OriginData.HasAdditionalDevice)
                        {
                            var ocAD = OriginData.AdditionalDeviceOrdercode.CurrentPresentation;
                            var serieAD = OriginData.AdditionalDeviceOrdercode.CurrentPresentation;

                            var adGroup = ((EmptyProductData)target).GetAccessoryData().GetGroup("Additional devices");
                            var applAccessory = adGroup.Accessories
                                .Single(a => a.Name == serieAD && a.Ordercode.OrderCodeAsString.StartsWith(ocAD));

                            AccessorySelectionData adSelData = CreateAccessorySelectionData(adGroup.GroupId, applAccessory.Id, applAccessory.Ordercode.OriginalOrderCode as IOrderCode, 1);

                            target.Business.AddOrUpdateAccessory(adSelData, null);
                        }
                        if (OriginData.HasTransducer)
                        {
                            var ocT = OriginData.TransducerOrdercode.CurrentPresentation;
                            var serieT = OriginData.TransducerOrdercode.CurrentPresentation;

                            var tGroup = ((EmptyProductData)target).GetAccessoryData().GetGroup("Transducer");
                            var usedAccessory = tGroup.Accessories
                                .Single(a => a.Name == serieT && a.Ordercode.OrderCodeAsString.StartsWith(ocT));

                            AccessorySelectionData adTData = CreateAccessorySelectionData(tGroup.GroupId, usedAccessory.Id, usedAccessory.Ordercode.OriginalOrderCode as IOrderCode, 1);

                            target.Business.AddOrUpdateAccessory(adTData, null);

                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds a selection with Product.FIXED_ID and the given group, accessory and quantity
        /// factor, reading series id, presentation and state from the order code. A null ordercode,
        /// which the callers' "as" casts can produce, throws here.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            AccessorySelectionData selData = new AccessorySelectionData
            {
                Id = Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = OCService.GetInstance().GetState(ordercode, null),
                QuantityFactor = quantityFactor
            };
            return selData;
        }

        /// <summary>
        /// Converts a value from the unit of option 07 of part 08 in _origOrderCode into
        /// targetUnit. "cfm" is renamed to "ft3/min" before parsing. _origOrderCode must be set
        /// first, and a unit that Unit.Parse cannot read fails here.
        /// </summary>
        private PhysicalMeasure.Quantity GetVolumeFlowFactor(double sourceValue, string targetUnit)
        {
            string sourceUnit = _origOrderCode.GetPart("08").GetOption("07").CurrentSignature.Presentation;
            sourceUnit = sourceUnit == "cfm" ? "ft3/min" : sourceUnit;
            return (new PhysicalMeasure.Quantity(sourceValue, PhysicalMeasure.Unit.Parse(sourceUnit)).ConvertTo(PhysicalMeasure.Unit.Parse(targetUnit)));
        }

        /// <summary>
        /// Copies the GenConv-relevant options of _origOrderCode into targetOrdercode and returns
        /// true when all of them were handled. Any exception falls back to the base result. Without
        /// _origOrderCode it returns the base result and stores targetOrdercode as _origOrderCode,
        /// so later unit lookups read the target code itself.
        /// </summary>
        protected override bool UpdateTargetOrdercode(string sourceOrdercode, XDocument sourceXmlDocument, OrderCode targetOrdercode, out string infoText)
        {
            bool res = false;
            string tgtVal = infoText = string.Empty;
            if (this._origOrderCode != null)
            {
                SyntaxParser sp = new SyntaxParser();
                string tgtPart = string.Empty;
                string tgtOption = string.Empty;

                try
                {
                    foreach (var s in this._origOrderCode.GetParts().Where(x => x.GenConvRelevant))
                    {
                        string srcPart = s.Key;
                        foreach (var sourceOption in this._origOrderCode.GetPart(srcPart).GetOptions().Where(x => x.GenConvRelevant))
                        {
                            string srcOption = sourceOption.Key;

                            tgtPart = srcPart;

                            // For Easy codes past part index 3, or for EN series in part "08", the
                            // first option ends the inner loop, so none of that part's options are
                            // copied and the next part follows.
                            if ((targetOrdercode.CurrentPresentation.Contains("Easy") && ((CYSADEX.Core.Model.OC.OrderCodePart)s).Index > 3)
                                || (targetOrdercode.Serie.StartsWith("EN") && srcPart == "08"))
                            {
                                break;
                            }

                            tgtOption = sourceOption.Key;

                            // A source marked "DYNAMIC" passes its presentation with that prefix;
                            // other sources evaluate their GenConvPresentation against the target.
                            if (sourceOption.CurrentSignature.SignaturKey == "DYNAMIC")
                            {
                                tgtVal = $"DYNAMIC{this._origOrderCode.GetPart(tgtPart).GetOption(srcOption).CurrentSignature.Presentation}";
                            }
                            else
                            {
                                tgtVal = sp.EvaluatePresentation(this._origOrderCode.GetPart(srcPart).GetOption(srcOption).CurrentSignature.GenConvPresentation, targetOrdercode);
                            }

                            if (tgtVal.Equals("DummySigGenConvPresentation"))
                            {
                                tgtVal = $"DYNAMIC{this._origOrderCode.GetPart(srcPart).GetOption(srcOption).CurrentSignature.Presentation}";
                            }

                            // A target reference other than the dummy marker redirects the value
                            // to another part and option; otherwise the source keys are used.
                            string tgtRef = this._origOrderCode.GetPart(srcPart).GetOption(srcOption).CurrentSignature.GenConvTargetReference;
                            if (!string.IsNullOrWhiteSpace(tgtRef) && !tgtRef.Equals("DummySigGenConvTargetReference"))
                            {
                                sp.ParseTargetPartAndOption(tgtRef, targetOrdercode, out tgtPart, out tgtOption);
                            }
                            IOrderCodeOption target = targetOrdercode.GetPart(tgtPart).GetOption(tgtOption);
                            // Dynamic values are written as plain values after every "DYNAMIC" is
                            // removed; for example, "DYNAMIC250" becomes "250".
                            if (target != null && (target.CurrentSignature.SignaturKey == "DYNAMIC" || tgtVal.Contains("DYNAMIC")))
                            {
                                tgtVal = tgtVal.Replace("DYNAMIC", "");
                                target.SetCurrentSignatureValue(tgtVal, true);
                                continue;
                            }
                            // "DONOTCONVERT" stops the whole conversion with false, while options
                            // already set stay set.
                            if (tgtVal == "DONOTCONVERT")
                            {
                                res = false;
                                return res;
                            }
                            // A value is selected only when its signature is free; otherwise the
                            // option keeps its current value without any report.
                            if (target != null && target.GetSignature(tgtVal).State == AccessStateSignature.Free)
                            {
                                target.SetCurrent(tgtVal);
                                IOrderCodeOption srcOptOri = this._origOrderCode.GetPart(srcPart)?.GetOption(srcOption);
                                if (srcOptOri != null && srcOptOri.CurrentSignature.Description != null
                                    && srcOptOri.CurrentSignature.Description.StartsWith("CONVERTERTEXT:"))
                                {
                                    // Each matching option overwrites infoText, so only the last
                                    // CONVERTERTEXT is reported.
                                    infoText = srcOptOri.CurrentSignature.Description.Replace("CONVERTERTEXT:", string.Empty);
                                }
                            }
                        }
                    }
                    res = true;
                }
                catch (Exception exc)
                {
                    res = false;
                    res = base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
                }
            }
            else
            {
                var checkDefault = base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
                _origOrderCode = targetOrdercode;
                return checkDefault;
            }

            return res;
        }

        /// <summary>
        /// When upgrade versions exist, the result holds their values sorted ascending by Version
        /// and kept only when above ocVersion. For example, with ocVersion "1.2" and values "1.10",
        /// "1.1" and "1.3", it yields "1.3" then "1.10". Parsing runs only when the sequence is
        /// enumerated.
        /// </summary>
        protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
        {
            string ocVersion;
            IEnumerable<string> ocVersions;
            this.GetSeriesVersions(sourceProductItem, out versionsToUpgrade, sourceXmlDocument, out ocVersion, out ocVersions);
            if (versionsToUpgrade.Count > 0)
            {
                ocVersions = versionsToUpgrade.OrderBy((vers => { var c = vers; return Version.Parse(c.Value); })).Where(vers => { var c = vers; return Version.Parse(c.Value) > Version.Parse(ocVersion); }).Select(vers => { var c = vers; return c.Value; });
            }

            return ocVersions;
        }

        /// <summary>
        /// Adds series s with its order-code version when the market area has a GENERIC_ADAPTER
        /// node for that series. Test-only nodes count only for the series listed here. A duplicate
        /// s in serieDict makes Add throw.
        /// </summary>
        protected override void CreaterelevantSerieDictionary(Dictionary<SerieLegacy, string> serieDict, SerieLegacy s, IOrderCodeRepository ocRepository, IWhereCondition ocCondition, string marketArea)
        {
            string[] serieToConsider = { "TVLK-Vari-2014" };
            var nodeDescriptions = CommonServiceLocator.ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(marketArea).Where(n =>
            {
                if (n.PlugInName == "GENERIC_ADAPTER" && !String.IsNullOrEmpty(n.Serie) && (!n.OnlyTest || serieToConsider.Contains(n.Serie)))
                {
                    return n.Serie == s.SerieText;
                }
                return false;
            }).Select(n => new { id = n.Serie, value = n.Titel }).Distinct();
            // SingleOrDefault throws when more than one order code matches the condition.
            var orderCode = ocRepository.Where(ocCondition).SingleOrDefault();
            if (orderCode != null && nodeDescriptions.ToList().Count > 0)
            {
                serieDict.Add(s, orderCode.Version);
            }
        }
    }
}
