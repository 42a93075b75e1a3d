/*
 * Converts a legacy filter project position into generic product data. GetCompleteSourceOrderCode
 * rewrites the series stored in the source XML using the first converter helper and loads the
 * legacy filter data. It then builds the matching order code, with TakeOnOldOrdercode copying over
 * the old option choices, and keeps the filter medium for TFC, TFW, TFM and TFP series in
 * _filterMedium. ConvertProjectItem pauses calculation, updates the target order code and calls
 * RetrieveDataObject, which sets filter type properties, adds the filter medium as an accessory
 * and copies air volume, temperature and distance values into technical properties. Outcomes are
 * reported as Remove or Warning events in the souvenir bag list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Services;
using CYSADEX.Core.UI;
using CYSADEX.Core.Utas;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.FilterExt;
using CYSADEX.Productgroup.FilterExt.Data;
using Tools.Interchange;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Core.Service;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class FilterToGenericConverter : LegacyToGenericConverterBase
    {
        /// <summary>
        /// Filter medium order code taken from the loaded HEPAFilterData; it is assigned in
        /// GetCompleteSourceOrderCode and read by ApplyFilterMediumTreatment, and while it is null
        /// no filter medium accessory is added.
        /// </summary>
        protected IOrderCode _filterMedium;
        public FilterToGenericConverter() {
            // GetCompleteSourceOrderCode calls only the helper at index 0 of ConverterHelpers, so
            // the order of entries in this list decides which mapping is used.
            this.ConverterHelpers.Add(new FilterConverterHelper());
        }

        /// <summary>
        /// Narrows the target to GenericProductData; the cast throws if another kind of
        /// IProductData is passed.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag) {
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);

        }
        /// <summary>
        /// Calculation stays paused while the order code is updated and the values are copied. If
        /// UpdateTargetOrdercode fails, the item is still filled but a Remove event is logged. On
        /// success a Warning event is logged only when the converted presentation differs from
        /// OrigOrderCode.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag) {
            ITranslatingService translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            Core.Model.OC.OrderCode ordercode = (Core.Model.OC.OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Pausing);
            string targetOrdercode;
            bool success = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, ordercode, out targetOrdercode);
            // target.Business is passed as the product, so RetrieveDataObject pauses and resumes
            // the same object that was paused just above; it sets the state back to Normal itself
            // before returning.
            RetrieveDataObject(target.Business, sourceXmlDocument, ref target, souvenirBag);
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Normal);
            if (!success) {
                souvenirBag.Add(new ConversionEvent() {
                    eventType = ConversionEventType.Remove,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"),
                    message = "error"
                });
            } else {
                // String.Equals is ordinal and treats two nulls as equal, so a null OrigOrderCode
                // raises a warning only when the converted presentation is not null.
                if (!String.Equals(this.OrigOrderCode, ordercode.CurrentPresentation)) {
                    souvenirBag.Add(new ConversionEvent() {
                        eventType = ConversionEventType.Warning,
                        id = item.Id,
                        title = ((IProductItem)item).Title,
                        originalOrdercode = this.OrigOrderCode,
                        convertedOrdercode = ordercode.CurrentPresentation,
                        message = string.Empty,
                    });
                }
            }
        }
        protected override IProductData CreateProductData(IProductItem sourceProductItem, int targetSerieId) {
            return base.CreateProductData(sourceProductItem, targetSerieId);
        }
        /// <summary>
        /// Every step runs inside one try block whose catch is empty, so an exception ends the
        /// remaining steps without any event, while the calculation state is still returned to
        /// Normal afterwards. Filter type is applied first, then the filter medium accessory, then
        /// the series-specific technical values.
        /// </summary>
        protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag) {
            targetProduct.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Pausing);
            try {
                this.ApplyFilterTypeTreatment(targetProduct, sourceXmlDocument, target);
                this.ApplyFilterMediumTreatment(sourceXmlDocument, target, souvenirBag);

                // For TFC-2014 the model subtype in part 01, option 04 and the supply air
                // temperature difference decide which values and which calculation strategy are
                // set; any other series only receives the air volume flow.
                if (target.OrderCode.Serie == "TFC-2014") {
                    var ms1 = target.OrderCode.GetPart("01").GetOption("04");
                    string msubtype = ms1.CurrentPresentation;
                    //temperature difference
                    double tempdiff = GetDoubleValue(sourceXmlDocument, "_temperatureDifferenceSupplyAir", "_Value");

                    // A positive difference is raised to at least 2, so 1.5 becomes 2 while 3
                    // stays 3, and this branch takes precedence over the subtype branches. A value
                    // of zero or below falls through to the subtype lists, and a subtype in
                    // neither list sets nothing.
                    if (tempdiff > 0) {
                        if (tempdiff < 2) {
                            tempdiff = 2f;
                        }
                        SetTarget(tempdiff, clsUnits.eUnit.dMM, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
                        target.Business.StrategyId = Guid.Parse("67c03682-b66c-4b13-8d7f-013016b5ea96");
                    } else if (new string[] { "AIRNAMIC", "FD", "TDF", "VDW" }.Contains(msubtype)) {
                        // For these subtypes the property whose id ends in 0004 first receives
                        // _distanceX inside this call; in the multi-row case below it is then
                        // overwritten with _distanceB.
                        Set_V_A_H1_X_dtz_value(targetProduct, sourceXmlDocument, tempdiff);

                        //TFC detect the inner register size s_h
                        if (GetBooleanValue(sourceXmlDocument, "_singleRowArrangement")) {
                            target.Business.StrategyId = Guid.Parse("c534ed46-b6bb-4917-815b-96bb7cb4091a");
                        } else {
                            //TFC requirement of V, A, H1, s_h
                            target.Business.StrategyId = Guid.Parse("104a284d-887f-4f6c-adb5-0a952ba31be5");
                             double dblWidth=GetDoubleValue(sourceXmlDocument, "_distanceB", "_Value");
                            SetTarget(dblWidth, clsUnits.eUnit.dMM, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);

                        }
                    } else if (new string[] { "DLQ", "ADLQ", "DLQL" }.Contains(msubtype)) {
                        target.Business.StrategyId = Guid.Parse("6eaf69be-1b7c-405b-9736-ad3081bd7132");

                        Set_V_A_H1_X_dtz_value(targetProduct, sourceXmlDocument, tempdiff);
                    }
                } else {
                    // The one-argument overload reads _airVolumeflow directly, whereas the TFC
                    // path reads its _Value child.
                    double newAirvolumeflow = GetDoubleValue(sourceXmlDocument, "_airVolumeflow");
                    SetTarget(newAirvolumeflow, clsUnits.eUnit.dM3H, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                }
            } catch (Exception) {
            }
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Normal);

        }
        /// <summary>
        /// Copies the temperature difference, the air volume flow and distances A, H1 and X from
        /// the source XML into five fixed technical properties, in that order.
        /// </summary>
        private void Set_V_A_H1_X_dtz_value(IProduct targetProduct, XDocument sourceXmlDocument, double temperatureDifferenceSupplyAir) {
            SetTarget(temperatureDifferenceSupplyAir, clsUnits.eUnit.dMM, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);

            double newAirvolumeflow = GetDoubleValue(sourceXmlDocument, "_airVolumeflow", "_Value");
            SetTarget(newAirvolumeflow, clsUnits.eUnit.dM3H, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

            double distanceA = GetDoubleValue(sourceXmlDocument, "_distanceA", "_Value");
            SetTarget(distanceA, clsUnits.eUnit.dMM, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);
            double newDistanceH1 = GetDoubleValue(sourceXmlDocument, "_distanceH1", "_Value");
            SetTarget(newDistanceH1, clsUnits.eUnit.dMM, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);

            double newDistanceX = GetDoubleValue(sourceXmlDocument, "_distanceX", "_Value");
            SetTarget(newDistanceX, clsUnits.eUnit.dMM, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);
        }

        /// <summary>
        /// Maps the legacy _filterTyp integer to ordinal values of the device type property, and
        /// for UCA 2SPF also of the filter type property, with a separate table for each series.
        /// _filterTyp stays -1 for series other than DCA, SIF, KSF and UCA, and -1 or any other
        /// unlisted value matches no case, so nothing is set. Also recreates _clsUnits from the
        /// current metric and sets Quantity, truncating the source value so that 2.9 becomes 2.
        /// </summary>
        private void ApplyFilterTypeTreatment(IProduct targetProduct, XDocument sourceXmlDocument, GenericProductData target) {

            int _filterTyp = - 1;
            _clsUnits = new clsUnits(GetCurrentMetric());
            target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "Quantity");
            string serie = target.OrderCode.Serie;
            if (new string[] { "DCA-2014", "SIF-2014", "KSF-2014", "UCA-2014" }.Contains(serie)) {
                _filterTyp = GetIntegerValue(sourceXmlDocument, "_filterTyp");
            }
            // Example: a DCA position with _filterTyp 1 sets the property to 4, while a SIF
            // position with the same input sets 0.
            if (target.OrderCode.Serie == "DCA-2014") {
                switch (_filterTyp) {
                    case 0:
                        //FilterDust
                        SetTarget(5, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                    case 1:
                        //FilterSmoke
                        SetTarget(4, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                }
            } else if (target.OrderCode.Serie == "SIF-2014") {
                switch (_filterTyp) {
                    case 0:
                        //FilterDust
                        SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                    case 1:
                        //FilterSmoke
                        SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                }
            } else if (target.OrderCode.Serie == "KSF-2014") {
                switch (_filterTyp) {
                    case 0:
                        SetTarget(4, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;

                    case 1:
                        SetTarget(2, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;

                }
            } else if (target.OrderCode.Serie == "UCA-2014") {
                // UCA branches further on the presentation of part 01, option 01; a value other
                // than 1SPF, 2SPF or 2SAF leaves both properties untouched.
                if (target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation == "1SPF") {
                    switch (_filterTyp) {
                        case 0:
                            //FilterDust
                            SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;

                        case 1:

                            //FilterSmoke
                            SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;
                        default:
                            break;
                    }
                } else if (target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation == "2SPF") {
                    // Here the four legacy values cover both properties: 0 and 1 give device type
                    // 1 while 2 and 3 give 0, and even values give filter type 1 while odd values
                    // give 0.
                    switch (_filterTyp) {
                        case 0:
                            //device type
                            SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            //filter type
                            SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;

                        case 1:
                            //device type
                            SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            //filter type
                            SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;
                        case 2:
                            //device type
                            SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            //filter type
                            SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;
                        case 3:
                            //device type
                            SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            //filter type
                            SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;
                        default:
                            break;
                    }
                } else if (target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation == "2SAF") {
                    // Only 0 and 2 are handled for 2SAF, and only the device type is written.
                    switch (_filterTyp) {
                        case 0:
                            //device type
                            SetTarget(1, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);

                            break;

                        case 2:
                            //device type
                            SetTarget(0, clsUnits.eUnit.ordinal, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;
                        default:
                            break;
                    }
                }
            }
        }
        /// <summary>
        /// Writes the series mapped by the first converter helper, including the removal mark, into
        /// the _State/_Serie element of the source XML, then builds that series' order code from
        /// the loaded legacy data. If loading FilterExtData throws, fd stays null,
        /// TakeOnOldOrdercode returns at once and the method returns null.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument) {
            IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            string targetSerie = string.Empty;
            XElement el = this.GetOCElement(sourceXmlDocument);
            if (el != null) {
                XElement state1 = this.GetSubElementByName(el, "_State");
                if (state1 != null) {
                    XElement serie = this.GetSubElementByName(state1, "_Serie");
                    this.ConverterHelpers[0].TryGetOrigSerieBySerie(sourceProductItemOrderCode, out targetSerie);
                    if (!targetSerie.Equals("TAKE_ORIGINAL")) {
                        serie.SetValue(targetSerie);
                    }
                }
            }
            FilterExtData fd = null;

            try {
                fd = projectService.Load<FilterExtData>(sourceXmlDocument);
            } catch (Exception) {
            }

            if (!targetSerie.Equals("TAKE_ORIGINAL")) {
                // The order code is built from the mapped series and filled with the legacy option
                // choices before it is kept in _origOrderCode.
                IOrderCode oc = OCService.GetInstance().GetOrdercode(targetSerie, true);
                this.TakeOnOldOrdercode(oc, fd?.OrderCode);
                this._origOrderCode = oc;
                try {
                    // Only these series carry a filter medium; if fd is not HEPAFilterData the
                    // cast throws, the empty catch absorbs it and _filterMedium is not assigned.
                    if (new string[] { "TFC", "TFW", "TFM", "TFP" }.Contains(fd?.OrderCode.Serie)) {
                        _filterMedium = ((HEPAFilterData)fd)?.FilterMedium;
                    }
                } catch {
                }
            }
            return fd?.OrderCode.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Copies each option choice of the legacy order code into the target order code, matching
        /// part and option keys by default, and returns at once if either code is null.
        /// </summary>
        protected override void TakeOnOldOrdercode(IOrderCode targetOC, IOrderCode oldOC) {
            string newPart = string.Empty;
            string newOption = string.Empty;
            SyntaxParser sp = new SyntaxParser();
            if (targetOC == null || oldOC == null) {
                return;
            }
            foreach (IOrderCodePart part in oldOC.GetParts()) {
                foreach (IOrderCodeOption option in part.GetOptions()) {
                    // The keys are reset to the legacy part and option on each pass, so a redirect
                    // from one option does not carry over into the next.
                    newPart = part.Key;
                    newOption = option.Key;
                    string oldSignature = oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.SignaturKey;
                    ISignature signature = targetOC.GetPart(part.Key).GetOption(option.Key).GetSignature(oldSignature);

                    // A non-blank GenConvTargetReference on the matching target signature lets
                    // SyntaxParser replace newPart and newOption with another part and option of
                    // the target code.
                    if (!string.IsNullOrWhiteSpace(signature.GenConvTargetReference)) {
                        //using expression instead of reference
                        sp.ParseTargetPartAndOption(signature.GenConvTargetReference, ((OrderCode)targetOC), ref newPart, ref newOption);
                    }
                    IOrderCodeOption target = targetOC.GetPart(newPart).GetOption(newOption);
                    // A DYNAMIC option takes the old presentation as a free value instead of a
                    // signature key, and the rest of the loop body is skipped.
                    if (target.CurrentSignature.SignaturKey == "DYNAMIC")
                    {
                        target.SetCurrentSignatureValue(oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation, true);
                        continue;
                    }
                    // When the target already shows the old presentation, only its rules are
                    // forced; otherwise the old signature key is selected.
                    if (target.CurrentPresentation == oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation) {
                        ((ISegmentView)target).ForceRules(true);
                    } else {
                        target.SetCurrent(oldSignature);
                    }

                }
            }
        }

        /// <summary>
        /// Turns _filterMedium into the single Filter group accessory whose order code starts with
        /// the part 01 presentation, a slash and the part 02 presentation. Any exception, including
        /// Single finding zero or several matches, adds a Warning event saying the medium does not
        /// suit the casing and will be removed, and no accessory is added.
        /// </summary>
        private void ApplyFilterMediumTreatment(XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag) {
            if (_filterMedium != null) {
                try {
                    string ptype = string.Empty;
                    string ppart = string.Empty;
                    string searchedorderCode = string.Empty;
                    ptype = _filterMedium.GetPart("01").CurrentPresentation;
                    ppart = _filterMedium.GetPart("02").CurrentPresentation;
                    //special case for mdf. house is smaller than in plastic
                    if (_filterMedium.GetPart("01").GetOption("02").CurrentPresentation == "MDF" && _filterMedium.GetPart("02").GetOption("01").CurrentPresentation.EndsWith("x78")) {
                        // The fourth x-separated segment has 50 replaced by 46 and 68 by 64, so a
                        // segment of 50 becomes 46. Only the first four segments are rebuilt, and
                        // with fewer than four segments args[3] throws, which leads to the warning
                        // below.
                        string[] args = ppart.Split('x');
                        args[3] = args[3].Replace("50", "46").Replace("68", "64");

                        ppart = args[0] + "x" + args[1] + "x" + args[2] + "x" + args[3];
                    }
                    searchedorderCode = ptype + "/" + ppart;
                    IAccessoryGroup gr = target.GetAccessoryData().GetGroup("Filter"); //filterMEdium
                    string id = gr.Definition;
                    IAccessory filt = gr.Accessories.Single(a => (a.Ordercode != null) && (a.Ordercode.OrderCodeAsString.StartsWith(searchedorderCode)));
                    // The accessory is added with a quantity factor of 1.
                    AccessorySelectionData accdata = this.CreateAccessorySelectionData(gr.GroupId, filt.Id, filt.Ordercode.OriginalOrderCode as IOrderCode, 1);
                    target.Business.AddOrUpdateAccessory(accdata, null, false);
                } catch (Exception) {
                    ITranslatingService translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
                    IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
                    projectService.GetItemById(target.Id);
                    // The event title comes from the project item whose Id equals target.Id;
                    // Single throws unless there is exactly one, and that exception escapes to the
                    // empty catch in RetrieveDataObject.
                    AbstractItem targetItem = ((AbstractItem)projectService.GetProjectItem()).Items.Where(x => ((CYSADEX.Core.Item)x).Id == target.Id).Single();
                    string idtostring = string.Empty;
                    souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent() {
                        eventType = AbstractProjectItemConverter.ConversionEventType.Warning,
                        id = target.Id,
                        title = targetItem.Title,
                        originalOrdercode = _filterMedium.CurrentPresentation,
                        convertedOrdercode = translatingService.Translate("The selected filter medium does not suit to the casing and will be removed"),
                        message = idtostring,
                    });

                }
            }
        }
        /// <summary>
        /// Packs the accessory choice for AddOrUpdateAccessory, using Product.FIXED_ID as its Id
        /// and taking the series id, presentation and state from the given order code.
        /// </summary>
        private AccessorySelectionData CreateAccessorySelectionData(System.Guid groupId, System.Guid accessoryId, IOrderCode ordercode, int quantityFactor) {
            AccessorySelectionData asd = new AccessorySelectionData {
                Id = Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = OCService.GetInstance().GetState(ordercode),
                QuantityFactor = quantityFactor
            };
            return asd;
        }



    }
}
