/*
 * Converts one legacy lab control position, given as an XML document, into a generic product
 * position and stores it through the project service. The three-argument ConvertProjectItem
 * chooses a path from the original serie: CHECK_FOR_ALIEN items go to the base converter unless
 * their XML serie is DummySerieLab, the one listed serie is handled here, and every other serie
 * goes to the base converter. The handled path first rebuilds the legacy order code in
 * GetCompleteSourceOrderCode. The four-argument overload then maps it onto the target in
 * UpdateTargetOrdercode, adapts volume flow, copies technical values and accessories in
 * RetrieveDataObject and selects silencer accessories in ConvertSubposition. The steps share state
 * through _origOrderCode, OriginData, OperatingValuesToSet and CurrentConverterHelper, so
 * GetOrigSerie has to run before GetCompleteSourceOrderCode, whose _origOrderCode the later steps
 * read.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Xml.Linq;

using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Core;
using CYSADEX.Core.BLL;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Caching;
using CYSADEX.Presentation;
using CYSADEX.Presentation.Common;
using CommonServiceLocator;
using Tools.Interchange;
using NLog;

using xg = CYSADEX.Core.Model.Positions.IData;
using xp = CYSADEX.Core.Model.Projects;
using xpd = CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.OC;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Terms;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Core.DataAccess;
using CYSADEX.Core.Services;
using CYSADEX.Core.ProductData.Data;
using PhysicalMeasure;
using CYSADEX.Core.UI;
using CYSADEX.Data.Product.Models;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Core.Model.IOC;
using System.Windows.Forms;
using CYSADEX.Business.Product.CustomerProperty;
using CYSADEX.Productgroup.LabControl.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// This class converts legacy lab control project items (in xml format) to gneric product items that shell be stored in db.
    /// </summary>
    public class LabControlToGenericConverter : LegacyToGenericConverterBase
    {
        //-----------------------------------------------
        #region Properties
        //-----------------------------------------------
        protected IConverterHelper CurrentConverterHelper;

        /// <summary>
        /// Legacy data loaded from the source XML by GetOldData and reused by later calls.
        /// GetCompleteSourceOrderCode resets it to null, so each converted item loads its own data.
        /// </summary>
        private LabControlData _originData;
        private LabControlData OriginData
        {
            set => _originData = value;
            get => _originData;
        }

        /// <summary>
        /// Volume flow values computed by AdaptOrderCodeVolumeFlow for ELAB order codes, keyed as
        /// "Vmin", "Vmax", "V1", "V2", "V3" or "Vconst". RetrieveDataObject reads them back into
        /// technical properties.
        /// </summary>
        private Dictionary<string, double> _operatingValuesToSet;
        private Dictionary<string, double> OperatingValuesToSet
        {
            set => _operatingValuesToSet = value;
            get => _operatingValuesToSet;
        }

        #endregion Properties

        /// <summary>
        /// ConverterHelpers is searched in list order by GetOrigSerie and GetTargetSerieId, and the
        /// LVC path of ConvertProjectItem reads ConverterHelpers[0].
        /// </summary>
        public LabControlToGenericConverter()
            : base()
        {
            ConverterHelpers.Add(new LabControlConverterHelper());
        }

        #region Methods

        /// <summary>
        /// Do the work to convert one legacy lab control item to generic item and persist it.
        /// It uses the doInsert method from the base class. This method creates the main and subtables for one object.
        /// </summary>
        /// <param name="item">Reference to legacy project lab control item</param>
        /// <param name="souvenirBag">A list with informational data regarding conversion of current item</param>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, xpd.IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            // The cast selects the GenericProductData overload below; a target of any other type
            // throws InvalidCastException.
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        /// <summary>
        /// Maps the rebuilt source order code onto the target, fills and persists the target when
        /// mapping succeeds, and records events in souvenirBag: an info note whenever mapping
        /// yields info text, an error when mapping fails, and a change note when the final
        /// presentation differs from OrigOrderCode.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            ITranslatingService translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            // Create the target ordercode
            OrderCode targetoc = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
            // targetoc is filled in place. The result is false when a source signature asks for
            // DONOTCONVERT, or when the fallback mapping after an exception fails.
            bool ok2convert = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetoc, out string infoText);
            // Info text comes from a source signature description starting with "CONVERTERTEXT:".
            // It is reported as its own converted event, with the translated note in the order
            // code columns, whether or not the conversion succeeds.
            if (!string.IsNullOrEmpty(infoText))
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent {
                eventType = AbstractProjectItemConverter.ConversionEventType.converted, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = translatingService.Translate("Important note"), convertedOrdercode = translatingService.Translate(infoText), message = string.Empty });

            if (ok2convert)
            {
                // Because && binds tighter than ||, an order code whose presentation contains ELAB
                // is always adapted. Other codes are adapted only when the serie does not start
                // with AK, VFR, VME or VMR and is not one of the two named 2014 series. Example: a
                // serie starting with VMR whose presentation contains ELAB still enters.
                if (!targetoc.Serie.StartsWith("AK") && !targetoc.Serie.StartsWith("VFR") && !targetoc.Serie.StartsWith("VME") && !targetoc.Serie.StartsWith("VMR")
                    && !targetoc.Serie.Equals("TAM-Lab-2014") && !targetoc.Serie.Equals("FMS-Lab-2014") || targetoc.CurrentPresentation.Contains("ELAB")) // multi-serie
                {
                    // The display unit of the technical property under this fixed id later decides
                    // whether option 11 of part 08 becomes l_s or m3_h. A missing key throws
                    // KeyNotFoundException.
                    string displayUnitVolumeFlow = target.Business.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].DisplayUnit;
                    AdaptOrderCodeVolumeFlow(ref targetoc, displayUnitVolumeFlow, sourceXmlDocument);
                }
                // This is an exact type comparison, so only items whose runtime type is
                // ProductSubItem get the "Subproduct" rule set; derived types do not.
                if (item.GetType() == typeof(CYSADEX.Core.Model.Projects.ProductSubItem))
                {
                    target.OrderCode.SetRuleSetName("Subproduct");
                }
                // Reads quantity, flows, pressure difference, silencer and accessories into the
                // target. It switches the calculation state to DataRetrieval itself and restores
                // Default at the end.
                RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
                // Runs after RetrieveDataObject, so the silencer group selected there can be
                // refined by the legacy silencer order code.
                ConvertSubposition(item, sourceOrdercode, sourceXmlDocument, target, souvenirBag);

                // Activate path ...
                target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Default);

                // ... and persist parameters (data object)
                ServiceLocator.Current.GetInstance<IProjectService>().UpdateData(target);
            }

            // This is checked on its own rather than as an else branch, so an unconvertible item
            // receives the error event after any info note added above.
            if (!ok2convert)
            {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent {
                    eventType = AbstractProjectItemConverter.ConversionEventType.error, id = item.Id, title = ((IProductItem)item).Title, 
                    originalOrdercode = sourceOrdercode, convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"), message = "error" });
            }
            else if (!string.Equals(base.OrigOrderCode, targetoc.CurrentPresentation))
            {
                // A successful conversion is reported only when the presentation changed. If
                // OrigOrderCode equals the final presentation, no event is added.
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent{
                eventType = AbstractProjectItemConverter.ConversionEventType.converted, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = base.OrigOrderCode, convertedOrdercode = targetoc.CurrentPresentation, message = string.Empty });
            }
        }

        /// <summary>
        /// Entry point for each project item. It skips sub items outside wizards, routes by the
        /// original serie and, for the listed serie, runs the local conversion and turns
        /// calculation failures into error events.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            ITranslatingService translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
            // Exact type comparisons again: a sub item is converted only when its parent is
            // exactly a WizardItem. Other sub items return without any event.
            if (item.GetType() == typeof(xp.ProductSubItem) && ((xp.AbstractItem)item).Parent.GetType() != typeof(xp.WizardItem))
            {
                return;
            }
            IProductItem sourceProductItem = (IProductItem)item;
            // GetOrigSerie throws when no helper recognises the order code and no fallback
            // applies. That exception leaves this method.
            string sourceOrdercode = GetOrigSerie(sourceProductItem.OrderCode);

            // CHECK_FOR_ALIEN items are inspected through the OC element. A _State/_Serie value of
            // "DummySerieLab" drops the item without conversion or event. Every other outcome,
            // including a missing element at any level, hands the item to the base converter.
            if (sourceOrdercode == "CHECK_FOR_ALIEN")       // spec product
            {
                XElement ocRoot = GetOCElement(sourceXmlDocument);
                if (ocRoot != null)
                {
                    XElement ocSubElement = GetSubElementByName(ocRoot, "_State");
                    if (ocSubElement != null)
                    {
                        XElement serieSubElement = GetSubElementByName(ocSubElement, "_Serie");
                        if (serieSubElement != null)
                        {
                            if (serieSubElement.Value != "DummySerieLab")
                            {
                                // The string returned by GoOnWithBaseTreatment is empty and is not
                                // read afterwards.
                                sourceOrdercode = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                                return;
                            }
                            else
                            {
                                return;
                            }
                                
                        }
                        else
                        {
                            sourceOrdercode = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                            return;
                        }
                    }
                    else
                    {
                        sourceOrdercode = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                        return;
                    }
                }
                else
                {
                    sourceOrdercode = GoOnWithBaseTreatment(item, sourceXmlDocument, souvenirBag);
                    return;
                }
            }
            else if (new List<string>() { "<2.4.0LVC-Vari" }.Contains(sourceOrdercode))
            {
                // Called for its side effects and its result discarded. It rewrites _Serie values
                // in the XML, clears and reloads OriginData and sets _origOrderCode. It relies on
                // CurrentConverterHelper from the GetOrigSerie call above.
                GetCompleteSourceOrderCode(sourceProductItem.OrderCode, sourceXmlDocument);
                int serieId = GetTargetSerieId(sourceProductItem.OrderCode);
                // CurrentSerie is replaced with the first helper's serie for the LVC market area.
                // GetOrigSerie falls back to OrigSerie only while CurrentSerie is empty.
                CurrentSerie = ConverterHelpers[0].GetSerieDueToMarketArea("LVC");
                // When no product data can be created, the item gets no event here.
                xpd.IProductData target = CreateProductData(sourceProductItem, serieId);
                if (target != null)
                {
                    try
                    {
                        // A copy of the order code is passed by ref, so the source item's
                        // OrderCode is not touched. OrigOrderCode is set to the same text, so the
                        // change note compares against the full source order code.
                        string orderCodeDummy = sourceProductItem.OrderCode;
                        OrigOrderCode = orderCodeDummy;
                        ConvertProjectItem(item, ref orderCodeDummy, sourceXmlDocument, target, souvenirBag);
                        // UpdateData is called after the overload returns, in addition to the call
                        // the overload makes itself when mapping succeeds.
                        ServiceLocator.Current.GetInstance<IProjectService>().UpdateData(target);
                    }
                    catch (CYSADEX.Business.Product.ProductCalculationException)
                    {
                        // Only ProductCalculationException becomes an error event here; any other
                        // exception propagates to the caller.
                        souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent{
                            eventType = AbstractProjectItemConverter.ConversionEventType.error, id = item.Id, title = sourceProductItem.Title, 
                            originalOrdercode = sourceOrdercode, convertedOrdercode = translatingService.Translate("Conversion failed due to calculaction failure, position will be removed"), message = "error" });
                    }
                }
            }
            else
            {
                base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
            }
        }
        #region ConvertProjectItem helpers


        /// <summary>
        /// Runs the base conversion for the item and returns an empty string.
        /// </summary>
        private string GoOnWithBaseTreatment(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            string orderCode = string.Empty;
            base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
            return orderCode;
        }
        
        /// <summary>
        /// Finds the first _SilencerData element in the source, reads its _id and loads the legacy
        /// data under that id. It then selects, in up to two fixed accessory groups of the target,
        /// the accessory whose order code equals the legacy presentation. Any exception in the
        /// lookup is swallowed, so a failure leaves the accessories as RetrieveDataObject set them.
        /// </summary>
        private void ConvertSubposition(IItem item, string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            string silencerId = string.Empty;
            // Element descendants are visited in document order. The first _SilencerData ends the
            // search, even when it has no children and the id stays empty.
            foreach (XElement el in sourceXmlDocument.Root.DescendantNodes().Where(nD => nD is XElement))
            {
                if (el != null && el.Name != null)
                {
                    if (el.Name.LocalName == "_SilencerData")
                    {
                        // The element is copied into its own document, so GetStringValue searches
                        // only inside the silencer data.
                        XDocument sourceSilencerDocument = new XDocument(new XElement(el));
                        if (!el.HasElements)
                        {
                            break;
                        }
                        silencerId = GetStringValue(sourceSilencerDocument, new[] { "_id" });
                        break;
                    }
                }
            }
            // An empty id skips the accessory step entirely.
            if (silencerId != string.Empty)
            {
                try
                {
                    var projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();
                    var prjItmConvService = CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.Services.UI.Converter.IProjectItemConverterService>();
                    SortedDictionary<string, IDictionary<Guid, XDocument>> tmpDict = new SortedDictionary<string, IDictionary<Guid, XDocument>>();
                    Dictionary<Guid, XDocument> groupDictLegacy = new Dictionary<Guid, XDocument>();
                    List<IAccessoryGroup> accessoryGroups = new List<IAccessoryGroup>();
                    xpd.IProductData legacy = projectService.GetDataById<xpd.IProductData>(Guid.Parse(silencerId));
                    // When no data exists under the stored id, the first child item's id is used
                    // instead. An item without children throws here, and the catch ends the step.
                    if (legacy == null)
                    {
                        silencerId = ((xp.AbstractItem)item).Items[0].Id.ToString();
                        legacy = projectService.GetDataById<xpd.IProductData>(Guid.Parse(silencerId));
                    }
                    Guid id = Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8");
                    // SingleOrDefault throws if two groups share the id, which also ends the step.
                    // The first group is added only when found; the second is added even when
                    // null, and the loop skips nulls.
                    var gr = target.GetAccessoryData().Groups.SingleOrDefault(g => g.GroupId == id);
                    if (gr != null)
                    {
                        accessoryGroups.Add(gr);
                    }
                    id = Guid.Parse("3bda66f8-39b6-4503-85bd-e841615e1ea9");
                    gr = target.GetAccessoryData().Groups.SingleOrDefault(g => g.GroupId == id);
                    accessoryGroups.Add(gr);
                    foreach (var grp in accessoryGroups)
                    {
                        if (grp != null)
                        {
                            // Every occurrence of "/000", and then of "/00", is removed before the
                            // comparison. Example: "AB/000/GZ" becomes "AB/GZ", and "AB/00"
                            // becomes "AB".
                            var origOrderCodePresentation = legacy.OrderCodePresentation.Replace("/000", string.Empty);
                            origOrderCodePresentation = origOrderCodePresentation.Replace("/00", string.Empty);
                            // When two accessories in a group share that order code,
                            // SingleOrDefault throws and the catch stops the whole step, including
                            // any remaining group.
                            var acc = grp.Accessories.Where(a => a.Ordercode?.OrderCodeAsString == origOrderCodePresentation).SingleOrDefault();
                            if (acc != null)
                            {
                                grp.SelectOrdercode(acc.Ordercode.OrderCodeAsString);
                            }
                        }
                    }
                }
                catch (Exception) { }
            }
        }
        
        /// <summary>
        /// Writes volume flow values from the legacy data into part 08 of the target order code.
        /// ELAB codes set options per control division and store the chosen values in
        /// OperatingValuesToSet, then return. Other codes get options 01, 02 and 09 set, clamped to
        /// the option ranges, and the same values converted back into options 01, 03 and 09 of
        /// _origOrderCode. Nothing changes when no legacy data can be loaded.
        /// </summary>
        private void AdaptOrderCodeVolumeFlow(ref OrderCode targetOC, string targetUnit, XDocument sourceXmlDocument)
        {
            IProjectService projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();
            LabControlData oldData = null;
            double volumeFlowMin = double.NaN;
            double volumeFlowMax = double.NaN;
            double volumeFlowConst = double.NaN;
            double volumeFlowMaxMapping = double.NaN;
            oldData = GetOldData(sourceXmlDocument, projectService);
            if (oldData != null)
            {
                string oldVolumeFlowUnit = oldData.NewOrdercode.GetPart("08").GetOption("07").CurrentPresentation;
                // Only the exact unit text "l/s" gives "l_s"; any other display unit gives "m3_h".
                targetOC.GetPart("08").GetOption("11").SetCurrent(targetUnit == "l/s" ? "l_s" : "m3_h");
                if (targetOC.CurrentPresentation.Contains("ELAB"))
                {
                    // The control signature on option 00 of part 12 of the target decides how part
                    // 05 of the legacy order code is searched for the division below.
                    ISignature originControl = targetOC.GetPart("12").GetOption("00").CurrentSignature;
                    IOrderCodeOption sourceControl = null;
                    string division = string.Empty;
                    // For signature keys other than RC, IC and FH, sourceControl stays null and
                    // no division applies.
                    switch (originControl.SignaturKey)
                    {
                        // Takes the first part 05 option past index 0 whose signature key is not
                        // "none", compared ignoring case.
                        case "RC":
                            sourceControl = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05")
                                .GetOptions().Where(x => x.Index > 0 && x.CurrentSignature.SignaturKey.ToLower() != "none")
                                .FirstOrDefault();
                            break;
                        // The presentation of legacy part 05 is split on '-', and the second piece
                        // is matched against option presentations. Example: "X-DV" gives "DV". A
                        // presentation without '-' throws IndexOutOfRangeException, and two
                        // matching options make SingleOrDefault throw.
                        case "IC":
                            string[] sDF = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05").CurrentPresentation.Split('-');
                            sourceControl = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05")
                                .GetOptions().Where(x => x.Index > 0 && x.CurrentSignature.Presentation == sDF[1]).SingleOrDefault();
                            break;
                        // Same filter as RC, but SingleOrDefault throws when more than one option
                        // matches.
                        case "FH":
                            sourceControl = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("05")
                                .GetOptions().Where(x => x.Index > 0 && x.CurrentSignature.SignaturKey.ToLower() != "none")
                                .SingleOrDefault();
                            break;
                    }
                    // The division is the key of the found signature, or empty when none was
                    // found. An empty division matches no case below, so OperatingValuesToSet
                    // becomes an empty dictionary.
                    division = sourceControl?.CurrentSignature.SignaturKey ?? string.Empty;

                    // A missing legacy value becomes 1 or 9999999, and a present one is multiplied
                    // by 3.6. Example: a minimum of 10 gives 36.
                    volumeFlowMin = double.IsNaN(oldData.VolumeFlowMin) ? 1 : oldData.VolumeFlowMin * 3.6;
                    volumeFlowMax = double.IsNaN(oldData.VolumeFlowMax) ? 9999999 : oldData.VolumeFlowMax * 3.6;

                    var part08 = targetOC.GetPart("08");
                    var operatingValues = new Dictionary<string, double>();
                    switch (division)
                    {
                        case "DV":
                        case "FH-DV":
                        case "DS":
                        case "FH-DS":
                        case "VD":
                        case "FH-VD":
                        case "E0":
                        case "E2":
                            // Options 01 and 02 take the minimum and the maximum. A missing legacy
                            // maximum of 9999999 is clamped down to the range maximum of option
                            // 02.
                            var v01 = part08.GetOption("01").Range;
                            var v02 = part08.GetOption("02").Range;
                            // Both bounds are held within the option range. Example with range
                            // 50..500: 30 gives 50 and 700 gives 500.
                            double valMinFlow = Math.Min(Math.Max(v01.Min, volumeFlowMin), v01.Max);
                            double valMaxFlow = Math.Min(Math.Max(v02.Min, volumeFlowMax), v02.Max);
                            part08.GetOption("01").SetCurrentSignatureValue(valMinFlow, true);
                            part08.GetOption("02").SetCurrentSignatureValue(valMaxFlow, true);
                            // The clamped values are recorded. RetrieveDataObject writes Vmax to a
                            // property and passes over Vmin.
                            operatingValues.Add("Vmin", valMinFlow);
                            operatingValues.Add("Vmax", valMaxFlow);
                            break;
                        case "2P":
                        case "FH-2P":
                            var v19 = part08.GetOption("19").Range;
                            var v20 = part08.GetOption("20").Range;
                            // The same formula as for Vmin and Vmax, applied to options 19 and 20.
                            double valFlow1 = Math.Min(Math.Max(v19.Min, volumeFlowMin), v19.Max);
                            double valFlow2 = Math.Min(Math.Max(v20.Min, volumeFlowMax), v20.Max);
                            part08.GetOption("19").SetCurrentSignatureValue(valFlow1, true);
                            part08.GetOption("20").SetCurrentSignatureValue(valFlow2, true);
                            operatingValues.Add("V1", valFlow1);
                            operatingValues.Add("V2", valFlow2);
                            break;
                        case "3P":
                        case "FH-3P":
                            var v19_ = part08.GetOption("19").Range;
                            var v21 = part08.GetOption("21").Range;
                            double valFlow1_ = Math.Min(Math.Max(v19_.Min, volumeFlowMin), v19_.Max);
                            double valFlow3 = Math.Min(Math.Max(v21.Min, volumeFlowMax), v21.Max);
                            // The constant middle flow comes from VolumeFlow2, with the same 3.6
                            // factor; when it is missing, option 20 keeps its value. The value
                            // stored for V2 is this raw number, not the range-checked one.
                            volumeFlowConst = double.IsNaN(oldData.VolumeFlow2) ? Double.Parse(part08.GetOption("20").CurrentPresentation) : oldData.VolumeFlow2 * 3.6;
                            // These writes skip the range check. Option 19 takes the larger of the
                            // minimum flow and its current value; options 20 and 21 take the
                            // smaller of their flow and their current value. Example: current 50
                            // and minimum 36 keep 50 on option 19.
                            part08.GetOption("19").SetCurrentSignatureValue(Math.Max(volumeFlowMin, Double.Parse(part08.GetOption("19").CurrentPresentation)), true);
                            part08.GetOption("20").SetCurrentSignatureValue(Math.Min(volumeFlowConst, Double.Parse(part08.GetOption("20").CurrentPresentation)), true);
                            part08.GetOption("21").SetCurrentSignatureValue(Math.Min(volumeFlowMax, Double.Parse(part08.GetOption("21").CurrentPresentation)), true);
                            // V1 and V3 record the range-clamped bounds computed above.
                            operatingValues.Add("V1", valFlow1_);
                            operatingValues.Add("V2", volumeFlowConst);
                            operatingValues.Add("V3", valFlow3);
                            break;
                        case "F":
                        case "FH-F":
                            var v09 = part08.GetOption("09").Range;
                            // For a constant flow the old maximum is used, not the minimum, held
                            // within option 09's range.
                            double valFlowConst = Math.Min(Math.Max(v09.Min, volumeFlowMax), v09.Max);
                            part08.GetOption("09").SetCurrentSignatureValue(valFlowConst, true);
                            operatingValues.Add("Vconst", valFlowConst);
                            break;
                        // For VS and FH-VS no option is set and no value is recorded.
                        case "VS":
                        case "FH-VS":
                            break;
                        case "RS":
                        case "RE":
                        case "PC":
                            // Copying happens only when part 08 of the legacy code is editable.
                            // The presentations of legacy options 01 to 06 and 10 go onto target
                            // options 31, 32, 33, 14, 15, 12 and 10, in that order. Nothing is
                            // recorded for RetrieveDataObject.
                            if (((OrderCode)oldData.Code.OriginalOrderCode).GetPart("08").AccessState == CYSADEX.Core.Model.Enumeration.AccessState.Editable)
                            {
                                var index = ((OrderCode)oldData.Code.OriginalOrderCode).GetPart("08");
                                part08.GetOption("31").SetCurrentSignatureValue(index.GetOption("01").CurrentPresentation, true);
                                part08.GetOption("32").SetCurrentSignatureValue(index.GetOption("02").CurrentPresentation, true);
                                part08.GetOption("33").SetCurrentSignatureValue(index.GetOption("03").CurrentPresentation, true);
                                part08.GetOption("14").SetCurrentSignatureValue(index.GetOption("04").CurrentPresentation, true);
                                part08.GetOption("15").SetCurrentSignatureValue(index.GetOption("05").CurrentPresentation, true);
                                part08.GetOption("12").SetCurrentSignatureValue(index.GetOption("06").CurrentPresentation, true);
                                part08.GetOption("10").SetCurrentSignatureValue(index.GetOption("10").CurrentPresentation, true);
                            }
                            break;
                    }
                    // Replaced on every ELAB run, even with an empty dictionary. The return skips
                    // the general clamping and the write-back into _origOrderCode below.
                    OperatingValuesToSet = operatingValues;
                    return;
                }
                // Easy, VFC, LVC, RN-Ex, EN-Ex and VFL codes take their flows from the legacy
                // values. All other codes read options 01 and 03 of the legacy new order code and
                // convert them to the target unit.
                if (targetOC.CurrentPresentation.Contains("Easy") || targetOC.CurrentPresentation.StartsWith("VFC") || targetOC.CurrentPresentation.StartsWith("LVC")
                    || targetOC.CurrentPresentation.StartsWith("RN-Ex") || targetOC.CurrentPresentation.StartsWith("EN-Ex") || targetOC.CurrentPresentation.StartsWith("VFL"))
                {
                    volumeFlowMin = double.IsNaN(oldData.VolumeFlowMin) ? 1 : oldData.VolumeFlowMin * 3.6;
                    volumeFlowMax = double.IsNaN(oldData.VolumeFlowMax) ? 9999999 : oldData.VolumeFlowMax * 3.6;
                    // When the legacy maximum was missing, the mapping maximum is used as it is,
                    // without the 3.6 factor, or 1 when that is missing too. Example: no maximum
                    // and a mapping of 800 give 800.
                    if (volumeFlowMax == 9999999)
                    {
                        volumeFlowMax = double.IsNaN(oldData.VolumeFlowMaxMapping) ? 1 : oldData.VolumeFlowMaxMapping;
                    }
                    volumeFlowMaxMapping = volumeFlowMax;
                    // An LVC code whose minimum came out as 1 has option 01 of part 05 set to "F".
                    if (targetOC.CurrentPresentation.Contains("LVC"))
                    {
                        if (volumeFlowMin == 1)
                        {
                            targetOC.GetPart("05").GetOption("01").SetCurrent("F");
                        }
                    }
                }
                else
                {
                    // Values are converted from the unit on option 07 of part 08 of _origOrderCode
                    // into the target unit and rounded to whole numbers. Math.Round rounds a
                    // midpoint to even, so 12.5 gives 12 and 13.5 gives 14.
                    volumeFlowMin = Math.Round((GetVolumeFlowFactor((Double.Parse(oldData.NewOrdercode?.GetPart("08").GetOption("01").CurrentPresentation)), targetUnit)).Value, 0);
                    volumeFlowMax = Math.Round((GetVolumeFlowFactor((Double.Parse(oldData.NewOrdercode?.GetPart("08").GetOption("03").CurrentPresentation)), targetUnit)).Value, 0);
                    volumeFlowMaxMapping = volumeFlowMax;
                }

                // The values are written once before clamping and again after it; the ranges used
                // for clamping are read in between.
                if (!double.IsNaN(volumeFlowMin))
                {
                    if (!double.IsNaN(volumeFlowMax))
                    {
                        if (!double.IsNaN(volumeFlowMaxMapping))
                        {
                            targetOC.GetPart("08").GetOption("01").SetCurrentSignatureValue(volumeFlowMin.ToString(), true);
                            targetOC.GetPart("08").GetOption("02").SetCurrentSignatureValue(volumeFlowMax.ToString(), true);
                            targetOC.GetPart("08").GetOption("09")?.SetCurrentSignatureValue(volumeFlowMaxMapping.ToString(), true);
                        }
                    }
                }

                // The minimum is clamped to the range of option 01. The maximum is bounded below
                // by the range minimum of option 02 and above by its maximum. The mapping is
                // clamped to option 09's range, or to 1..9999999 when option 09 is absent.
                // Example: a maximum of 12000 with option 02 range 100..10000 becomes 10000.
                double minval = targetOC.GetPart("08").GetOption("01").Range.Min;
                double maxval = targetOC.GetPart("08").GetOption("02").Range.Min;
                double minvalmapping = 1.0;
                double maxvalmapping = 9999999;
                if (targetOC.GetPart("08").GetOption("09") != null)
                {
                    minvalmapping = targetOC.GetPart("08").GetOption("09").Range.Min;
                    maxvalmapping = targetOC.GetPart("08").GetOption("09").Range.Max;
                }
                double maxvalmax = targetOC.GetPart("08").GetOption("01").Range.Max;
                double maxvalmaxmaping = targetOC.GetPart("08").GetOption("02").Range.Max;
                // Example with option 01 range 20..500: a minimum of 10 becomes 20, and 36 stays
                // 36.
                volumeFlowMin = volumeFlowMin < minval ? minval : volumeFlowMin > maxvalmax ? maxvalmax : volumeFlowMin;
                volumeFlowMax = volumeFlowMax < maxval ? maxval : volumeFlowMax > maxvalmaxmaping ? maxvalmaxmaping : volumeFlowMax;
                volumeFlowMaxMapping = volumeFlowMaxMapping < minvalmapping ? minvalmapping : volumeFlowMaxMapping > maxvalmapping ? maxvalmapping : volumeFlowMaxMapping;

                // Every comparison with NaN is false, so a NaN passes the ternaries above
                // unchanged. These checks therefore still decide whether anything is written.
                if (!double.IsNaN(volumeFlowMin))
                {
                    if (!double.IsNaN(volumeFlowMax))
                    {
                        if (!double.IsNaN(volumeFlowMaxMapping))
                        {
                            targetOC.GetPart("08").GetOption("01").SetCurrentSignatureValue(volumeFlowMin.ToString(), true);
                            targetOC.GetPart("08").GetOption("02").SetCurrentSignatureValue(volumeFlowMax.ToString(), true);
                            targetOC.GetPart("08").GetOption("09")?.SetCurrentSignatureValue(volumeFlowMaxMapping.ToString(), true);
                            // For the four listed 2014 series the converted values are divided by
                            // 3.6 before they go back into _origOrderCode; others are divided by
                            // 1. Example: 360 gives 100.
                            var factor = new string[] { "EN-2014", "EN-Ex-2014", "RN-2014", "RN-Ex-2014" }.Contains(targetOC.Serie) ? 3.6 : 1;
                            // Options 01, 03 and 09 of _origOrderCode receive the clamped minimum,
                            // maximum and mapping, each passed through GetVolumeFlowFactor and
                            // rounded. Option 09 is written only when it exists.
                            IOrderCodeOption option81 = ((OrderCode)_origOrderCode).GetPart("08").GetOption("01");
                            option81.SetCurrentSignatureValue((Math.Round((GetVolumeFlowFactor(volumeFlowMin, targetUnit)).Value / factor, 0)).ToString(), true);
                            IOrderCodeOption option83 = ((OrderCode)_origOrderCode).GetPart("08").GetOption("03");
                            option83.SetCurrentSignatureValue((Math.Round((GetVolumeFlowFactor(volumeFlowMax, targetUnit)).Value / factor, 0)).ToString(), true);
                            IOrderCodeOption option89 = ((OrderCode)_origOrderCode).GetPart("08").GetOption("09");
                            if (option89 != null) option89.SetCurrentSignatureValue((Math.Round((GetVolumeFlowFactor(volumeFlowMaxMapping, targetUnit)).Value / factor, 0)).ToString(), true);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Asks each converter helper, in list order, for the original serie of the order code. The
        /// first one that answers becomes CurrentConverterHelper, even if its answer is empty.
        /// </summary>
        protected override string GetOrigSerie(string sourceOrdercode)
        {
            string origSerie = string.Empty;
            string converterHelperOrigSerie = string.Empty;
            foreach (IConverterHelper converterHelper in ConverterHelpers)
            {
                if (converterHelper.TryGetOrigSerieBySerie(sourceOrdercode, out converterHelperOrigSerie))
                {
                    origSerie = converterHelperOrigSerie;
                    CurrentConverterHelper = converterHelper;
                    break;
                }
            }
            // Without an answer, or with an empty one, OrigSerie is used only while CurrentSerie
            // is empty. Otherwise the empty result throws below.
            if (origSerie == string.Empty && string.IsNullOrEmpty(CurrentSerie))
            {
                origSerie = OrigSerie;  // If serie is identical to root item serie
            }
            if (origSerie == string.Empty)
            {
                throw new Exception("get original serie failed");
            }
            return origSerie;
        }

        /// <summary>
        /// Returns -1 when no helper knows a serie name for the order code. Only the first helper
        /// that answers is used.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            int serieId = -1;
            string converterHelperSerieName = string.Empty;
            foreach (IConverterHelper converterHelper in ConverterHelpers)
            {
                if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out converterHelperSerieName))
                {
                    serieId = GetSerieIdBySerie(converterHelperSerieName);
                    break;
                }
            }
            return serieId;
        }
        
        /// <summary>
        /// Rebuilds the legacy order code in terms of the original serie. It writes that serie into
        /// the XML, loads the legacy data, and copies each conversion-relevant option of parts 0 to
        /// 8 from the legacy new order code into a fresh order code of that serie. Part 08, and
        /// options 02 and 03 of part 1, are left out of the copy. The result becomes
        /// _origOrderCode, and its unmodified presentation is returned. The result is null when the
        /// serie is TAKE_ORIGINAL or no legacy data loads.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            IProjectService projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();
            string origSerie = string.Empty;
            SyntaxParser sp = new SyntaxParser();
            OrderCode ocFromFirstSourceOrderCodeTransform = null;
            // Clearing OriginData makes GetOldData load this document's data instead of reusing
            // the previous item's.
            OriginData = null;
            XElement ocRoot = GetOCElement(sourceXmlDocument);
            if (ocRoot != null && ocRoot != null)
            {   
                // CurrentConverterHelper must come from GetOrigSerie for the same order code.
                CurrentConverterHelper.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origSerie);

                XElement ocSubElement = GetSubElementByName(ocRoot, "_State");
                if (ocSubElement != null)
                {
                    XElement serieSubElement = GetSubElementByName(ocSubElement, "_Serie");
                    // An empty _Serie value is treated as a reference. The element whose first
                    // attribute is named Id and carries the same value as _Serie's first attribute
                    // receives the serie instead. If no such element exists, SetValue is called on
                    // null and throws.
                    if (serieSubElement != null && serieSubElement.Value == string.Empty)
                    {
                        string zRef = serieSubElement.FirstAttribute.Value;
                        var referencedNode = sourceXmlDocument.Elements().DescendantNodes().Where(x => x.NodeType == System.Xml.XmlNodeType.Element)
                            .Where(y => ((XElement)y).HasAttributes && ((XElement)y).FirstAttribute.Value == zRef && ((XElement)y).FirstAttribute.Name.LocalName == "Id")
                            .FirstOrDefault();
                        ((XElement)referencedNode).SetValue(origSerie);
                    }
                    else if (serieSubElement != null && !origSerie.Equals("TAKE_ORIGINAL"))
                    {
                        serieSubElement.SetValue(origSerie);
                    }
                }
            }
            LabControlData legacyLabControlData = null;
            legacyLabControlData = GetOldData(sourceXmlDocument, projectService);

            StringBuilder orderCodeBuilder = new StringBuilder();
            if (legacyLabControlData != null)
            {
                orderCodeBuilder.Append($"{legacyLabControlData.OrderCode.DisplaySerie}x");

                if (!origSerie.Equals("TAKE_ORIGINAL"))
                {
                    // A fresh order code of the original serie is fetched and filled option by
                    // option below.
                    ocFromFirstSourceOrderCodeTransform = (OrderCode)CYSADEX.Core.Service.OCService.GetInstance().GetOrdercode(origSerie, true);
                    var sourceOrderCode = legacyLabControlData.NewOrdercode;
                    // Parts are visited by index 0 to 8. Each part runs inside its own try, so a
                    // failure drops that part's remaining options while the loop moves on to the
                    // next part.
                    for (int i = 0; i <= 8; i++)
                    {
                        try
                        {
                            if (ocFromFirstSourceOrderCodeTransform.GetPart(i)?.GetOptions() == null)
                            {
                                continue;
                            }
                            if (ocFromFirstSourceOrderCodeTransform.GetPart(i).Key == "08") continue; // skip volume flow because of multi serie challenge
                            foreach (var opt in ocFromFirstSourceOrderCodeTransform.GetPart(i)?.GetOptions().Where(x => x.GenConvRelevant))
                            {
                                // The source part is taken by the same index, and its key then
                                // looks up the part in both order codes. Both codes need matching
                                // parts at each index.
                                string sourcePartKey = sourceOrderCode.GetPart(i).Key;
                                if (i == 1 && (opt.Key == "02" || opt.Key == "03")) continue;
                                string sourceOptionKey = opt.Key;
                                // The legacy signature's GenConvPresentation holds the conversion
                                // instruction: either an expression for SyntaxParser or one of the
                                // markers DummySigGenConvPresentation, DONOTCONVERT and DONOTHING.
                                var source = sourceOrderCode.GetPart(sourcePartKey)?.GetOption(sourceOptionKey)?.CurrentSignature?.GenConvPresentation;
                                if (string.IsNullOrEmpty(source))
                                {
                                    // When the signature has no conversion text, the key of the
                                    // signature with an empty presentation is used. If none
                                    // exists, the option is left as it is.
                                    source = sourceOrderCode.GetPart(sourcePartKey)?.GetOption(sourceOptionKey)?.GetSignatures().Where(x => x.Presentation.Equals(string.Empty)).FirstOrDefault()?.SignaturKey;
                                    if (string.IsNullOrEmpty(source))
                                    {

                                        source = "DONOTHING";
                                    }
                                }
                                var target = ocFromFirstSourceOrderCodeTransform.GetPart(sourcePartKey).GetOption(sourceOptionKey);
                                // For the dummy marker, the plain legacy presentation is evaluated
                                // and written as a signature value.
                                if (source.Equals("DummySigGenConvPresentation"))
                                {
                                    source = sourceOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature.Presentation;
                                    var target2evaluate = sp.EvaluatePresentation(source, ocFromFirstSourceOrderCodeTransform);
                                    if (!source.Equals("DONOTHING"))
                                    {
                                        target.SetCurrentSignatureValue(target2evaluate, false);
                                    }
                                }
                                else
                                {
                                    // The expression is evaluated against the new order code
                                    // before the markers are checked.
                                    var target2evaluate = sp.EvaluatePresentation(source, ocFromFirstSourceOrderCodeTransform);
                                    // DONOTCONVERT copies the legacy presentation over directly,
                                    // without evaluation.
                                    if (source.Equals("DONOTCONVERT"))
                                    {
                                        var pres = sourceOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentPresentation;
                                        target.SetCurrent(pres);
                                    }
                                    else if (!source.Equals("DONOTHING"))
                                    {

                                        // When the option already shows the evaluated
                                        // presentation, its rules are forced instead of the same
                                        // value being set again.
                                        if (target.CurrentPresentation == target2evaluate)
                                        {
                                            (target as ISegmentView).ForceRules(true);

                                        }
                                        else
                                        {
                                            target.SetCurrent(target2evaluate);
                                            // A description starting with "CONVERTERTEXT:" is
                                            // carried onto the newly set signature.
                                            // UpdateTargetOrdercode reads it from _origOrderCode
                                            // as info text.
                                            if (sourceOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature?.Description != null &&
                                                sourceOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature.Description.StartsWith("CONVERTERTEXT:"))
                                            {
                                                target.CurrentSignature.SetDescription(sourceOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature.Description);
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

            // Except for TAM and FMS series, options 01 and 03 of part 08, skipped in the loop,
            // are copied as signature values. legacyLabControlData is not null here, because the
            // order code is only created when it loaded.
            if (ocFromFirstSourceOrderCodeTransform != null && !origSerie.Contains("TAM") && !origSerie.Contains("FMS"))
            {
                ocFromFirstSourceOrderCodeTransform.GetPart("08").GetOption("01").SetCurrentSignatureValue(legacyLabControlData.NewOrdercode.GetPart("08").GetOption("01").CurrentPresentation, true);
                ocFromFirstSourceOrderCodeTransform.GetPart("08").GetOption("03").SetCurrentSignatureValue(legacyLabControlData.NewOrdercode.GetPart("08").GetOption("03").CurrentPresentation, true);
            }

            // Stored even when null. UpdateTargetOrdercode then uses the base mapping and keeps
            // the target as _origOrderCode.
            _origOrderCode = ocFromFirstSourceOrderCodeTransform;
            return ocFromFirstSourceOrderCodeTransform?.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Loads LabControlData from the XML once and caches it in OriginData. Later calls return
        /// the cached value without reading the document, until GetCompleteSourceOrderCode clears
        /// it. A null load is not cached, and any exception returns null.
        /// </summary>
        private LabControlData GetOldData(XDocument sourceXmlDocument, IProjectService projectService)
        {
            try
            {
                if (OriginData == null)
                {
                    LabControlData legacyLabControlData = projectService.Load<LabControlData>(sourceXmlDocument);
                    if (legacyLabControlData != null)
                    {
                        OriginData = legacyLabControlData;
                    }
                    return legacyLabControlData;
                }
                else
                {
                    return _originData;
                }
            }
            catch (Exception)
            {

                return null;
            }
        }

        /// <summary>
        /// We take the oo-xml project item, extract relevant attributes for new item and persist the attributes to data layer.
        /// </summary>
        /// <param name="targetProperties">Technical properties of the target item</param>
        /// <param name="sourceXmlDocument">Given legacy oo-item in xml-document</param>
        /// <param name="target">Target item</param>
        protected virtual void RetrieveDataObject(IDictionary<Guid, CYSADEX.Business.Product.Objects.ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            // DataRetrieval is set before any write. Default is restored after the catch, so the
            // state is reset even when a step throws.
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.DataRetrieval);
            try
            {
                cj = new clsUnits(GetCurrentMetric());
                foreach (XElement el in sourceXmlDocument.Root.DescendantNodes().Where(nD => nD is XElement))
                {
                    // Only the first _Quantity element in document order is read. Its value is
                    // truncated toward zero, so 2.9 becomes 2.
                    if (el.Name.LocalName == "_Quantity")
                    {
                        target.Quantity = (Int32)GetDoubleValue(el);
                        break;
                    }
                }

                XElement seriesDataXEl = GetSubElementByName(sourceXmlDocument.Root, "_SeriesData");
                // ELAB codes take their flows from OperatingValuesToSet as filled by
                // AdaptOrderCodeVolumeFlow. Vmax, V1, V2 and V3 go to fixed property ids with unit
                // none, while Vmin and Vconst are matched but not written.
                if (_origOrderCode.CurrentPresentation.Contains("ELAB"))
                {
                    foreach (var a in OperatingValuesToSet)
                    {
                        switch (a.Key)
                        {
                            case "Vmax":
                                SetTarget(a.Value, clsUnits.eUnit.none, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                                break;
                            case "V1":
                                SetTarget(a.Value, clsUnits.eUnit.none, targetProperties[Guid.Parse("e01746b0-9342-444f-a9fe-50c81768b90d")]);
                                break;
                            case "V2":
                                SetTarget(a.Value, clsUnits.eUnit.none, targetProperties[Guid.Parse("4fb3b8ed-3a9c-48ae-a294-853c01bcd309")]);
                                break;
                            case "V3":
                                SetTarget(a.Value, clsUnits.eUnit.none, targetProperties[Guid.Parse("9d71d015-5be9-4f2d-8517-29217714da17")]);
                                break;
                            case "Vmin":
                                break;
                            case "Vconst":
                                break;
                        }
                    }
                }
                else
                {
                    // The VFR alias and series starting with AK skip the flow properties entirely.
                    if (_origOrderCode.SerieAlias != "VFR" && !_origOrderCode.Serie.StartsWith("AK")) // multi serie
                    {
                        string displayUnitVolumeFlow = targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")].DisplayUnit;

                        string[] malw = { "EN", "RN", "RN-Ex" };
                        string[] miuwm = { "TVM", "TVR-Ex", "En-Ex", "VFC", "VMR" };
                        bool divertedMapping = false;

                        // EN, RN and RN-Ex aliases (case-sensitive) qualify when part 04 is
                        // missing or its option 01 key is None or 00H. They take the value of
                        // option 03 from legacy data reloaded from the XML, not from OriginData. A
                        // failure here is swallowed and leaves the property unset.
                        if (malw.Contains(_origOrderCode.SerieAlias)
                            && (_origOrderCode.GetPart("04") == null
                                    || _origOrderCode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey == "None"
                                    || _origOrderCode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey == "00H"))
                        {
                            IProjectService projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();
                            LabControlData legacyLabControlData = null;
                            try
                            {
                                legacyLabControlData = projectService.Load<LabControlData>(sourceXmlDocument);
                                double volumeFlowOpeningPressureAlarm = Math.Round((GetVolumeFlowFactor((Double.Parse(legacyLabControlData.NewOrdercode?.GetPart("08").GetOption("03").CurrentPresentation)), displayUnitVolumeFlow)).Value, 0);
                                SetTarget(volumeFlowOpeningPressureAlarm, clsUnits.eUnit.none, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                            }
                            catch (Exception)
                            {

                            }
                        }
                        else if (!miuwm.Contains(_origOrderCode.SerieAlias, StringComparer.OrdinalIgnoreCase) && target.OrderCode.GetPart("05")?.GetOption("01").CurrentSignature.SignaturKey == "F")
                        {
                            divertedMapping = true;
                            double volumeFlowMapping = Math.Round((GetVolumeFlowFactor((Double.Parse(target.OrderCode.GetPart("08").GetOption("09").CurrentPresentation)), displayUnitVolumeFlow)).Value, 0);
                            SetTarget(volumeFlowMapping, clsUnits.eUnit.none, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                        }
                        else
                        {
                            // Otherwise the current value of option 02 is written, capped at its
                            // range maximum. Example: 1200 with a maximum of 1000 writes 1000.
                            var maxVal = (double)target.OrderCode.GetPart("08").GetOption("02").Range.Max;
                            var measVal = double.Parse(target.OrderCode.GetPart("08").GetOption("02").CurrentPresentation);
                            SetTarget(Math.Min(measVal, maxVal), clsUnits.eUnit.none, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                        }

                        double volumeFlowLower = double.NaN;
                        double volumeFlowUpper = double.NaN;
                        // With the diverted mapping, both limits equal the converted option 09
                        // value; otherwise options 01 and 02 give the lower and upper limits. All
                        // values are converted into the display unit and rounded to whole numbers.
                        if (divertedMapping)
                        {
                            volumeFlowLower = volumeFlowUpper = Math.Round((GetVolumeFlowFactor((Double.Parse(target.OrderCode.GetPart("08").GetOption("09").CurrentPresentation)), displayUnitVolumeFlow)).Value, 0);
                        }
                        else
                        {
                            volumeFlowLower = Math.Round((GetVolumeFlowFactor((Double.Parse(target.OrderCode.GetPart("08").GetOption("01").CurrentPresentation)), displayUnitVolumeFlow)).Value, 0);
                            volumeFlowUpper = Math.Round((GetVolumeFlowFactor((Double.Parse(target.OrderCode.GetPart("08").GetOption("02").CurrentPresentation)), displayUnitVolumeFlow)).Value, 0);
                        }
                        SetTarget(volumeFlowLower, clsUnits.eUnit.none, targetProperties[Guid.Parse("4701ed82-4b8b-4b5f-852f-5bc723bb8bf6")]);
                        SetTarget(volumeFlowUpper, clsUnits.eUnit.none, targetProperties[Guid.Parse("75abf422-d86a-4a32-8614-4160196bcff6")]);
                    }
                }
                // Runs for every order code after the flow steps. If an earlier step throws, this
                // step and the silencer and accessory steps are skipped through the catch.
                XElement sourceXEl = GetSubElementByName(sourceXmlDocument.Root, "_dp");
                double openingPressureDifference = GetDoubleValue(sourceXEl);
                SetTarget(openingPressureDifference, clsUnits.eUnit.pa, targetProperties[Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")]);
                ApplySilencerTreatment(sourceXmlDocument, target);
                ApplyAccessoriesTreatment(sourceXmlDocument, target);
            }
            catch (Exception)
            {
                
            }

            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Default);
        }

        /// <summary>
        /// Turns the legacy silencer order code into a prefix, selects the single matching
        /// accessory in the Silencer group and stores list filter data for its series. The code is
        /// split on '/': the first piece up to '-' is the serie text, and the second piece gives
        /// the sizes around 'x'. Example: "CA2-2014/300x500/GZ/1" gives series "CA", group "2" and
        /// cladding "GZ", and the prefix "CA2/300x500/GZ".
        /// </summary>
        private void ApplySilencerTreatment(XDocument sourceXmlDocument, GenericProductData target)
        {
            XElement silencerXEl = GetSubElementByName(sourceXmlDocument.Root, "_SilencerData");
            if (silencerXEl != null)
            {
                if (silencerXEl.HasElements)
                {
                    XDocument sourceSilencerDocument = new XDocument(new XElement(silencerXEl));
                    string silencerOC = GetFirstStringValue(sourceSilencerDocument, new[] { "_OrderCode" });
                    string[] ocSplit = silencerOC.Split('/');
                    string ser = ocSplit.First().Split('-').First();

                    string series = string.Empty;
                    string group = string.Empty;
                    // A code without '/' throws here, and RetrieveDataObject's catch skips the
                    // accessory step as well.
                    string hw = ocSplit[1].Split('x')[0];
                    string hwl = string.Empty;
                    if (ocSplit[1].Split('x').Count() > 1)
                    {
                        hwl = ocSplit[1].Split('x')[1];
                    }
                    string clad = string.Empty;

                    // CAK is tested before CA, since every CAK code also starts with CA. A CAK
                    // group stays empty, and any cladding other than /GZ/ or /00/ throws.
                    if (silencerOC.StartsWith("CAK"))
                    {
                        series = "CAK";
                        if (silencerOC.Contains("/GZ/"))
                        {
                            clad = "GZ";
                        }
                        else if (silencerOC.Contains("/00/"))
                        {
                            clad = string.Empty;
                        }
                        else
                        {
                            throw new Exception();
                        }
                    }
                    else if (silencerOC.StartsWith("CA"))
                    {
                        series = "CA";
                        group = ser.Substring(series.Length);
                        if (silencerOC.Contains("/GZ/"))
                        {
                            clad = "GZ";
                        }
                        else if (silencerOC.Contains("GE/"))
                        {
                            clad = "GE";
                        }
                        else if (silencerOC.Contains("/00/"))
                        {
                            clad = string.Empty;
                        }
                        else
                        {
                            throw new Exception();
                        }
                    }
                    else if (silencerOC.StartsWith("CS") || silencerOC.StartsWith("CF"))
                    {
                        series = "CS";
                        group = ser.Substring(series.Length);
                    }
                    else
                    {
                        // Any other code uses the whole serie text as series. When that text is TX
                        // or TS, the simple silencer filter applies below.
                        series = ser;
                    }

                    string orderCodeString = series + group + "/" + hw + "x" + hwl;
                    if (!string.IsNullOrWhiteSpace(clad))
                    {
                        orderCodeString = orderCodeString + "/" + clad;
                    }

                    string filterData = string.Empty;
                    IAccessoryGroup silencerGroup = target.GetAccessoryData().GetGroup("Silencer");
                    AccessoryGroupDefinition definition = silencerGroup.Definition as AccessoryGroupDefinition;
                    // Single throws unless exactly one accessory has the series as its name and an
                    // order code starting with the prefix. The exception skips the accessory step
                    // through RetrieveDataObject's catch.
                    IAccessory accessory = silencerGroup.Accessories.Single(a => a.Name == series && a.Ordercode.OrderCodeAsString.StartsWith(orderCodeString));
                    AccessorySelectionData accsel = CreateAccessorySelectionData(silencerGroup.GroupId, accessory.Id, accessory.Ordercode.OriginalOrderCode as IOrderCode, 1);
                    target.Business.AddOrUpdateAccessory(accsel);

                    // A series without a case leaves filterData empty, which still overwrites
                    // ListFilterData.
                    switch (series)
                    {
                        case "TX":
                        case "TS":
                        case "CAK":
                            var listFilterSimpleSilencers = new CYSADEX.Business.Product.ObjectSelectors.ListFilterSimpleSilencers(target.OrderCode, definition)
                            {
                                CladdingType = CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFilterType.Any,
                                SilencerType = CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFilterType.Equal,
                            };
                            filterData = listFilterSimpleSilencers.GetData();
                            break;
                        case "CA":
                        case "CS":
                        case "CF":
                            var listFilterComplexSilencers = new CYSADEX.Business.Product.ObjectSelectors.ListFilterComplexSilencers(target.OrderCode, definition)
                            {
                                CladdingType = CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFilterType.Any,
                                SilencerType = CYSADEX.Business.Product.ObjectSelectors.ListProductSelectorFilterType.Equal,
                            };
                            // The complex filter is narrowed to the series with "-2014" appended,
                            // the group and the second size.
                            listFilterComplexSilencers.SetAllowedValues(new List<string>() { series + "-2014" }, new List<string>() { group }, new List<string>() { hwl });
                            filterData = listFilterComplexSilencers.GetData();
                            break;
                    }
                    target.Business.ListFilterData = filterData;
                }
            }
        }

        /// <summary>
        /// Selects control panel, additional device and transducer accessories from the cached
        /// OriginData when the source has a non-empty _AdditionalDeviceData element. The additional
        /// device and the transducer are only considered when a control panel exists. Each lookup
        /// uses Single with name and order code prefix both taken from the same presentation, so a
        /// missing or duplicate accessory throws into RetrieveDataObject's catch.
        /// </summary>
        private void ApplyAccessoriesTreatment(XDocument sourceXmlDocument, GenericProductData target)
        {
            string ocControlPanel;
            string seriesControlPanel;
            string ocAdditionalDevice;
            string seriesAdditionalDevice;
            string ocTransducer;
            string seriesTransducer;
            XElement accessoriesXEl = GetSubElementByName(sourceXmlDocument.Root, "_AdditionalDeviceData");
            if (accessoriesXEl != null)
            {
                // OriginData comes from GetOldData; when it is null, nothing is selected.
                if (accessoriesXEl.HasElements && OriginData != null)
                {
                    if (OriginData.HasControlPanel)
                    {
                        ocControlPanel = OriginData.ControlPanelOrdercode.CurrentPresentation;
                        seriesControlPanel = OriginData.ControlPanelOrdercode.CurrentPresentation;

                        IAccessoryGroup controlGroup = target.GetAccessoryData().GetGroup("Control panels");
                        IAccessory control = controlGroup.Accessories.Single(a => a.Name == seriesControlPanel && a.Ordercode.OrderCodeAsString.StartsWith(ocControlPanel));
                        AccessorySelectionData accselC = CreateAccessorySelectionData(controlGroup.GroupId, control.Id, control.Ordercode.OriginalOrderCode as IOrderCode, 1);
                        target.Business.AddOrUpdateAccessory(accselC);

                        if (OriginData.HasAdditionalDevice)
                        {
                            ocAdditionalDevice = OriginData.AdditionalDeviceOrdercode.CurrentPresentation;
                            seriesAdditionalDevice = OriginData.AdditionalDeviceOrdercode.CurrentPresentation;

                            IAccessoryGroup additionalDeviceGroup = target.GetAccessoryData().GetGroup("Additional devices");
                            IAccessory additionalDevice = additionalDeviceGroup.Accessories.Single(a => a.Name == seriesAdditionalDevice && a.Ordercode.OrderCodeAsString.StartsWith(ocAdditionalDevice));
                            AccessorySelectionData accselD = CreateAccessorySelectionData(additionalDeviceGroup.GroupId, additionalDevice.Id, additionalDevice.Ordercode.OriginalOrderCode as IOrderCode, 1);
                            target.Business.AddOrUpdateAccessory(accselD);
                        }
                        if (OriginData.HasTransducer)
                        {
                            ocTransducer = OriginData.TransducerOrdercode.CurrentPresentation;
                            seriesTransducer = OriginData.TransducerOrdercode.CurrentPresentation;

                            IAccessoryGroup transducerGroup = target.GetAccessoryData().GetGroup("Transducer");
                            IAccessory transducer = transducerGroup.Accessories.Single(a => a.Name == seriesTransducer && a.Ordercode.OrderCodeAsString.StartsWith(ocTransducer));
                            AccessorySelectionData accselT = CreateAccessorySelectionData(transducerGroup.GroupId, transducer.Id, transducer.Ordercode.OriginalOrderCode as IOrderCode, 1);
                            target.Business.AddOrUpdateAccessory(accselT);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds the selection for one accessory with the fixed product id; every call in this
        /// class passes a quantity factor of 1. Serie, presentation and state come from the
        /// accessory's own order code.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(Guid groupId, Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            var accessorySelectionData = new AccessorySelectionData
            {
                Id = CYSADEX.Business.Product.Objects.Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = CYSADEX.Core.Service.OCService.GetInstance().GetState(ordercode),
                QuantityFactor = quantityFactor
            };

            return accessorySelectionData;
        }

        /// <summary>
        /// Converts a value from the unit shown on option 07 of part 08 of _origOrderCode into
        /// targetUnit. The text "cfm" is renamed to "ft3/min" before parsing.
        /// </summary>
        private Quantity GetVolumeFlowFactor(double sourceValue, string targetUnit)
        {
            string currentVolumeFlowUnit = _origOrderCode.GetPart("08").GetOption("07").CurrentSignature.Presentation;
            currentVolumeFlowUnit = currentVolumeFlowUnit == "cfm" ? "ft3/min" : currentVolumeFlowUnit;
            return new Quantity(sourceValue, Unit.Parse(currentVolumeFlowUnit)).ConvertTo(Unit.Parse(targetUnit));
        }

        /// <summary>
        /// Copies each conversion-relevant option of each conversion-relevant part of
        /// _origOrderCode onto targetOrdercode. A signature's GenConvTargetReference can redirect
        /// an option to another part and option. Returns true when the loop completes, false at the
        /// first DONOTCONVERT, and the base result when anything throws.
        /// </summary>
        protected override bool UpdateTargetOrdercode(string sourceOrdercode, XDocument sourceXmlDocument, OrderCode targetOrdercode, out string infoText)
        {
            bool ret = false;
            string oCPresentation = infoText = string.Empty;
            if (_origOrderCode != null)
            {
                var sp = new SyntaxParser();
                string partKey2Convert = string.Empty;
                string optionKey2Convert = string.Empty;
                try
                {
                    foreach (var part in _origOrderCode.GetParts().Where(x => x.GenConvRelevant))
                    {
                        var sourcePartKey = part.Key;
                        foreach (var option in _origOrderCode.GetPart(sourcePartKey).GetOptions().Where(x => x.GenConvRelevant))
                        {
                            var sourceOptionKey = option.Key;
                            partKey2Convert = sourcePartKey;
                            // Easy targets skip parts past index 3, and EN targets skip part 08.
                            // break only leaves the option loop, so later parts are still visited.
                            if (targetOrdercode.CurrentPresentation.Contains("Easy") && part.Index > 3) break;
                            if (targetOrdercode.Serie.StartsWith("EN") && sourcePartKey == "08") break;
                            optionKey2Convert = option.Key;
                            // A DYNAMIC source signature, or an expression evaluating to the dummy
                            // marker, is passed on as "DYNAMIC" followed by the source
                            // presentation, and is later written as a value.
                            if (option.CurrentSignature.SignaturKey == "DYNAMIC")
                            {
                                oCPresentation = $"DYNAMIC{_origOrderCode.GetPart(partKey2Convert).GetOption(sourceOptionKey).CurrentSignature.Presentation}";
                            }
                            else
                            {
                                oCPresentation = sp.EvaluatePresentation(_origOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature.GenConvPresentation, targetOrdercode);
                            }
                            if (oCPresentation.Equals("DummySigGenConvPresentation"))
                            {
                                oCPresentation = $"DYNAMIC{_origOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature.Presentation}";
                            }
                            var targetReference = _origOrderCode.GetPart(sourcePartKey).GetOption(sourceOptionKey).CurrentSignature.GenConvTargetReference;
                            if (!string.IsNullOrWhiteSpace(targetReference) && !targetReference.Equals("DummySigGenConvTargetReference"))
                            {
                                // The target reference overrides both keys. Without one, the same
                                // part and option keys are used on the target.
                                sp.ParseTargetPartAndOption(targetReference, targetOrdercode, ref partKey2Convert, ref optionKey2Convert);
                            }

                            var optionTarget = targetOrdercode.GetPart(partKey2Convert).GetOption(optionKey2Convert);
                            // The value path strips the marker and sets the remaining text as the
                            // signature value. Example: "DYNAMIC250" sets "250".
                            if (optionTarget != null && (optionTarget.CurrentSignature.SignaturKey == "DYNAMIC" || oCPresentation.Contains("DYNAMIC")))
                            {
                                oCPresentation = oCPresentation.Replace("DYNAMIC", "");
                                optionTarget.SetCurrentSignatureValue(oCPresentation, true);
                            }
                            else
                            {
                                // DONOTCONVERT returns false at once; options already written to
                                // the target stay written.
                                if (oCPresentation == "DONOTCONVERT")
                                {
                                    ret = false;
                                    return ret;
                                }
                                else if (optionTarget != null && optionTarget.GetSignature(oCPresentation).State == CYSADEX.Core.Model.Enumeration.AccessStateSignature.Allow)
                                {
                                    optionTarget.SetCurrent(oCPresentation);
                                    // get info text                               
                                    var srcOption = _origOrderCode.GetPart(sourcePartKey)?.GetOption(sourceOptionKey);
                                    if (srcOption != null && srcOption.CurrentSignature.Description != null && srcOption.CurrentSignature.Description.StartsWith("CONVERTERTEXT:"))
                                    {
                                        // Each match overwrites infoText, so only the last info
                                        // text found is returned.
                                        infoText = srcOption.CurrentSignature.Description.Replace("CONVERTERTEXT:", String.Empty);
                                    }
                                }
                            }
                        }
                    }
                    // Reached only when no option stopped the loop with DONOTCONVERT.
                    ret = true;
                }
                catch (Exception)
                {
                    // On any exception the base conversion is applied to the target, and its
                    // result decides whether the position is convertible.
                    ret = false;
                    ret = base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
                }
            }
            else
            {
                // The target becomes _origOrderCode, so GetVolumeFlowFactor and RetrieveDataObject
                // later read the target's own part 08.
                var ret2 = base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
                _origOrderCode = targetOrdercode;
                return ret2;
            }
            return ret;
        }
        #endregion
        /// <summary>
        /// When upgrade versions exist, returns those newer than the order code version, in
        /// ascending order; otherwise returns the list from GetSeriesVersions unchanged. Example:
        /// 1.2, 1.0 and 2.0 with ocVersion 1.1 give 1.2 and 2.0. The query is deferred, so a value
        /// Version.Parse rejects throws only when the result is enumerated.
        /// </summary>
        protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<CYSADEX.Data.Models.SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
        {
            string ocVersion;
            IEnumerable<string> serie2upgrade;
            GetSeriesVersions(sourceProductItem, out versionsToUpgrade, sourceXmlDocument, out ocVersion, out serie2upgrade);
            if (versionsToUpgrade.Count > 0)
            {
                serie2upgrade = versionsToUpgrade
               .OrderBy(vers => Version.Parse(vers.Value))
               .Where(vers => Version.Parse(vers.Value) > Version.Parse(ocVersion))
               .Select(vers => vers.Value);
            }
            return serie2upgrade;
        }

        /// <summary>
        /// Adds s with its legacy order code version to serieDict when the condition matches
        /// exactly one legacy order code and the market area has a GENERIC_ADAPTER node for s's
        /// serie text. Test-only nodes count only for the serie in serieToConsider. SingleOrDefault
        /// throws when more than one code matches, and Add throws when s is already a key.
        /// </summary>
        protected override void CreaterelevantSerieDictionary(Dictionary<SerieLegacy, string> serieDict, SerieLegacy s
            , IOrderCodeRepository ocRepository, IWhereCondition ocCondition, string marketArea)
        {
            string[] serieToConsider = new string[] { "TVLK-Vari-2014" };
            var ccTheMostRelevant = ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(marketArea)
            .Where(n => n.PlugInName == "GENERIC_ADAPTER" && !string.IsNullOrEmpty(n.Serie)
                            && ((n.OnlyTest && serieToConsider.Contains(n.Serie))
                            || !n.OnlyTest)
                            && n.Serie == s.SerieText)
            .Select(n => new { Key = n.Serie, Value = n.Titel }).Distinct();
            OrderCodeLegacy oc = ocRepository.Where(ocCondition).SingleOrDefault();
            if (oc != null)
            {
                // ToList runs the query; only whether any node was found matters, not the titles
                // collected.
                if (ccTheMostRelevant.ToList().Count > 0) serieDict.Add(s, oc.Version);
            }
        }
        #endregion
    }
}
