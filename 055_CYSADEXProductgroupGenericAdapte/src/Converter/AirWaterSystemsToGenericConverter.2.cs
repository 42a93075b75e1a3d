/*
 * Converts a legacy air-water product position, given as an XML document and an order code, into
 * generic product data. A helper registered in the constructor maps legacy order codes to target
 * and original series names. ConvertProjectItem rebuilds the original order code and updates the
 * target order code. It then calls RetrieveDataObject, which copies quantities, distances,
 * temperatures and flows into technical properties looked up by fixed GUID keys, converting units
 * through _CurrentMetric and picking a strategy id per series and operation. Finally it may record
 * a conversion event and hands the converted order code back to the caller. _CurrentMetric is
 * shared state that RetrieveDataObject must set before any SetTarget call can work.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

using CommonServiceLocator;

using CYSADEX.Core;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Presentation.Product.Model;
using CYSADEX.Presentation.Product.Service;
using CYSADEX.Productgroup.GenericAdapter.Data;

using PhysicalMeasure;

using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter {
    /// <summary>
    /// Specialises LegacyToGenericConverterBase for the air-water series. Every series lookup in
    /// this class goes through the base ConverterHelpers list.
    /// </summary>
    public class AirWaterSystemsToGenericConverter : LegacyToGenericConverterBase {

        /// <summary>
        /// Unit converter built from the current unit-system shortcut at the start of each
        /// RetrieveDataObject call. SetTarget reads it, so it is null until RetrieveDataObject has
        /// run once on this instance.
        /// </summary>
        private clsUnits _CurrentMetric;

        public AirWaterSystemsToGenericConverter() : base() {
            // Adding the helper here makes it visible to every ConverterHelpers loop below. The
            // loops try helpers in list order and stop at the first one that claims the order
            // code.
            base.ConverterHelpers.Add(new AirWaterSystemsConverterHelper());
        }

        /// <summary>
        /// Returns the id of the first helper's target series name, resolved by the base. It stays
        /// -1 when no helper recognises the order code, so callers must handle -1.
        /// </summary>
        protected override Int32 GetTargetSerieId(String sourceOrdercode) {
            Int32 id = -1;

            String targetSerie;
            foreach (IConverterHelper helper in base.ConverterHelpers) {
                if (helper.TryGetSerieNameBySerie(sourceOrdercode, out targetSerie)) {
                    id = base.GetSerieIdBySerie(targetSerie);
                    break;
                }
            }

            return id;
        }

        /// <summary>
        /// Resolution order: the first helper that knows the order code, then base.OrigSerie if the
        /// base has a current serie. If the result is still empty, a NotSupportedException is
        /// thrown. This includes the case where the base fallback itself is empty.
        /// </summary>
        protected override string GetOrigSerie(String sourceOrdercode) {
            string origSerie = String.Empty;

            String serieName;
            foreach (IConverterHelper helper in base.ConverterHelpers) {
                if (helper.TryGetOrigSerieBySerie(sourceOrdercode, out serieName)) {
                    origSerie = serieName;
                    break;
                }
            }
            if (origSerie == String.Empty &&
                !String.IsNullOrEmpty(base.CurrentSerie)) {
                origSerie = base.OrigSerie;
            }
            if (origSerie == String.Empty) {
                throw new NotSupportedException();
            }

            return origSerie;
        }

        #region ProjectConverter

        /// <summary>
        /// The override narrows target to GenericProductData and delegates to the overload below.
        /// Passing any other IProductData makes the cast throw InvalidCastException.
        /// </summary>
        protected override void ConvertProjectItem(IItem item,
                                                   ref String sourceOrdercode,
                                                   XDocument sourceXmlDocument,
                                                   IProductData target,
                                                   List<AbstractProjectItemConverter.ConversionEvent> souvenirBag) {

            ConvertProjectItem(item,
                               ref sourceOrdercode,
                               sourceXmlDocument,
                               (GenericProductData)target,
                               souvenirBag);
        }

        /// <summary>
        /// Steps run in a fixed order: rebuild _origOrderCode, update the target order code, copy
        /// data with RetrieveDataObject, log a conversion event, then return the new presentation
        /// through sourceOrdercode. The calculation state is Silent while the order code changes
        /// and Forced afterwards; RetrieveDataObject switches it the same way around its own work.
        /// </summary>
        protected void ConvertProjectItem(IItem item,
                                          ref String sourceOrdercode,
                                          XDocument sourceXmlDocument,
                                          GenericProductData target,
                                          List<AbstractProjectItemConverter.ConversionEvent> souvenirBag) {
            // Both services are resolved from the global locator on each call, so a container
            // without them makes this method throw before anything is changed.
            var _TranslationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            var psi = ServiceLocator.Current.GetInstance<IProjectService>();

            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Silent);
            var data = psi.GetDataById<IData>(item.Id);
            // The original order code is rebuilt only when the stored data for this item is
            // already GenericProductData, or when the previous order code has the alias DID600B-L.
            // In every other case _origOrderCode is cleared to null.
            if (_origOrderCode != null && (data is GenericProductData || (_origOrderCode.SerieAlias.Equals("DID600B-L")))) {
                String origSerie = this.OrigSerie;
                // A fresh order code for the original series is filled option by option from the
                // old one. This means each part key and option key of the fresh code is looked up
                // in _origOrderCode.
                var tmpOrderCode = OCService.GetInstance().GetOrdercode(origSerie, true);
                foreach (IOrderCodePart oCPart in tmpOrderCode.GetParts()) {
                    foreach (IOrderCodeOption ocOption in tmpOrderCode.GetPart(oCPart.Key).GetOptions()) {
                        String signaturKey = _origOrderCode.GetPart(oCPart.Key).GetOption(ocOption.Key).CurrentSignature.SignaturKey;
                        // Dynamic signatures carry a free value, so the key is rebuilt from its
                        // presentation and set as a value. For example, presentation "450" gives
                        // "DYNAMIC450". Fixed signatures are selected by their key unchanged.
                        if (signaturKey == "DYNAMIC") {
                            signaturKey = "DYNAMIC" + _origOrderCode.GetPart(oCPart.Key).GetOption(ocOption.Key).CurrentSignature.Presentation;
                            tmpOrderCode.GetPart(oCPart.Key).GetOption(ocOption.Key).SetCurrentSignatureValue(signaturKey,true);
                        } else {
                            tmpOrderCode.GetPart(oCPart.Key).GetOption(ocOption.Key).SetCurrent(signaturKey);
                        }
                    }
                }
                // The field is replaced so that later steps of the conversion work on the rebuilt
                // order code rather than on the old object.
                _origOrderCode = tmpOrderCode;
            } else {
                _origOrderCode = null;
            }

            string message;
            // The returned flag tells whether the strategy id was updated. It decides below
            // between a PossibleLoss event and a Remove event.
            var isStrategyIdUpdated = UpdateTargetOrdercode(sourceOrdercode,
                                                       sourceXmlDocument,
                                                       (OrderCode)target.OrderCode,
                                                       out message);
            RetrieveDataObject(target.Business,
                               sourceXmlDocument,
                               ref target);
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Forced);
            
            var convertedOC = String.Empty; ;
            // No event is logged when MultipleVersionConversion is set or when the converted
            // presentation equals base.OrigOrderCode. Otherwise, an updated strategy gives
            // PossibleLoss with both order codes. Without an update, the event is Remove, and the
            // translated "not possible" text is stored in convertedOrdercode instead of an order
            // code.
            if (isStrategyIdUpdated && !base.MultipleVersionConversion && !String.Equals(base.OrigOrderCode, target.OrderCode.CurrentPresentation)) {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent {
                    eventType = AbstractProjectItemConverter.ConversionEventType.PossibleLoss,
                    id = item.Id,
                    title = ((ProductItem)item).Title,
                    originalOrdercode = base.OrigOrderCode,
                    convertedOrdercode = target.OrderCode.CurrentPresentation,
                    message = convertedOC
                });
            }
            else if (!base.MultipleVersionConversion && !String.Equals(base.OrigOrderCode, target.OrderCode.CurrentPresentation)) {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent {
                    eventType = AbstractProjectItemConverter.ConversionEventType.Remove,
                    id = item.Id,
                    title = ((ProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = _TranslationService.Translate("conversion not possible, position will be removed"),
                    message = convertedOC
                });
            }

            // Writing back through the ref parameter lets the caller continue with the converted
            // order code.
            sourceOrdercode = target.OrderCode.CurrentPresentation;
        }

        /// <summary>
        /// Reads values from the legacy XML, choosing element names by series and operation. It
        /// writes them into technical properties of targetProduct found by fixed GUID keys, and
        /// sets target.Business.StrategyId for known series and strategy/operation pairs. All work
        /// sits in one try block. Any exception, such as a GUID key missing from
        /// TechnicalPropertiesByIdDict, stops copying at that point and keeps what was already
        /// written. The calculation state is still set back to Forced.
        /// </summary>
        protected virtual void RetrieveDataObject(CYSADEX.Business.Product.Objects.IProduct targetProduct,
                                                  XDocument sourceXmlDocument,
                                                  ref GenericProductData target) {
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Silent);
            try {
                // Must come first: every SetTarget call below converts through _CurrentMetric.
                _CurrentMetric = new clsUnits(GetCurrentMetric());
                Double privAirVolFlow = Double.NaN;
                // DID614 stores quantity and primary air volume flow under different element names
                // than the other series. The quantity is cast from double, which truncates toward
                // zero, for example 3.0 becomes 3.
                if (new[] { "DID614" }.Contains(target.Code.DisplaySerie)) {
                    target.Quantity = (Int32)GetDoubleValue(sourceXmlDocument, @"Quantity");
                    privAirVolFlow = GetDoubleValue(sourceXmlDocument, @"_PrimaryAirVolumeFlow", @"_Value");
                } else {
                    target.Quantity = (Int32)GetDoubleValue(sourceXmlDocument, @"_Quantity");
                    privAirVolFlow = GetDoubleValue(sourceXmlDocument, @"_Volumeflow", @"_Value");
                }

                // The volume flow goes to one property for the listed series and to a different
                // property for all others. In both cases the source value is taken as msec.
                if (new[] {"DID614", "DID632", "DID642", "DID312", "DID300B", "DID604", "DID632", "DID-R", "DID-E2", "DID600B-L", "IDH", "QLI", "BID"}.Contains(target.Code.DisplaySerie)) {
                    this.SetTarget(privAirVolFlow,
                                   clsUnits.eUnit.msec,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"4719ed75-bd93-4285-9e53-d33e39b239e8")]);
                } else {
                    this.SetTarget(privAirVolFlow,
                                   clsUnits.eUnit.msec,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"ba195867-7ccc-4932-0002-000000000001")]);
                }

                // NaN from GetDoubleValue is treated as "not present", and the property is then
                // left untouched. The same rule applies to H1 and X below.
                Double distA = GetDoubleValue(sourceXmlDocument, @"_DistanceA", @"_Value");
                if (!Double.IsNaN(distA)) {
                    this.SetTarget(distA,
                                   clsUnits.eUnit.mm,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"ba195867-7ccc-4932-0002-000000000002")]);
                }

                Double distH1 = GetDoubleValue(sourceXmlDocument, @"_DistanceH1", @"_Value");
                if (!Double.IsNaN(distH1)) {
                    // For the listed series, H1 goes to a different property with 1.8 added before
                    // unit conversion. For example, 20 mm is stored as the converted value of 21.8
                    // mm.
                    if (new[] {"DID614", "DID632", "DID642", "DID312", "DID300B", "DID604", "DID632", "DID-R", "DID-E2", "DID600B-L"}.Contains(target.Code.DisplaySerie)) {
                        this.SetTarget(distH1 + 1.8,
                                       clsUnits.eUnit.mm,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"b45fc9f3-f000-4e40-a392-c0e7395ba090")]);
                    } else {
                        this.SetTarget(distH1,
                                       clsUnits.eUnit.mm,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"ba195867-7ccc-4932-0002-000000000003")]);
                    }
                }

                Double distX = GetDoubleValue(sourceXmlDocument, @"_DistanceX", @"_Value");
                if (!Double.IsNaN(distX)) {
                    this.SetTarget(distX,
                                   clsUnits.eUnit.mm,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"ba195867-7ccc-4932-0002-000000000004")]);
                }

                // Every value starts as NaN or empty. Values that one source format does not
                // provide are therefore passed on as NaN.
                String operationID = String.Empty;
                String strategyID = String.Empty;
                Double waterSupplyTemperature = Double.NaN;
                Double primaryAirTemperature = Double.NaN;
                Double deltaTwater = Double.NaN;
                Double referenceTemp = Double.NaN;
                Double relativeHumidity = Double.NaN;
                Double waterVolumeFlow = Double.NaN;
                Double sousentrahmentemperatur = Double.NaN;
                // For DID614, "_operation" equal to "C" means Cooling and every other value means
                // Heating. Temperatures, flow, humidity and delta T all come from Cooling- or
                // Heating-suffixed elements.
                if (new[] { "DID614" }.Contains(target.Code.DisplaySerie)) {
                    operationID = GetStringValue(sourceXmlDocument, @"_operation") == "C" ? operationID = "Cooling" : operationID = "Heating";
                    strategyID = GetStringValue(sourceXmlDocument, @"_Strategy");

                    if (operationID.Equals("Cooling")) {
                        waterSupplyTemperature = GetDoubleValue(sourceXmlDocument, @"_WaterSupplyTemperatureCooling", @"_Value");
                        primaryAirTemperature = GetDoubleValue(sourceXmlDocument, @"_PrimaryAirTemperatureCooling", @"_Value");
                        referenceTemp = GetDoubleValue(sourceXmlDocument, @"_ReferenceTemperatureCooling", @"_Value");
                        waterVolumeFlow = GetDoubleValue(sourceXmlDocument, @"_WaterVolumeFlowCooling", @"_Value");
                        relativeHumidity = GetDoubleValue(sourceXmlDocument, @"_RelativeHumidityCooling", @"_Value");
                        deltaTwater = GetDoubleValue(sourceXmlDocument, @"_DeltaTWaterCooling", @"_Value");
                    } else {
                        waterSupplyTemperature = GetDoubleValue(sourceXmlDocument, @"_WaterSupplyTemperatureHeating", @"_Value");
                        primaryAirTemperature = GetDoubleValue(sourceXmlDocument, @"_PrimaryAirTemperatureHeating", @"_Value");
                        referenceTemp = GetDoubleValue(sourceXmlDocument, @"_ReferenceTemperatureHeating", @"_Value");
                        waterVolumeFlow = GetDoubleValue(sourceXmlDocument, @"_WaterVolumeFlowHeating", @"_Value");
                        relativeHumidity = GetDoubleValue(sourceXmlDocument, @"_RelativeHumidityHeating", @"_Value");
                        deltaTwater = GetDoubleValue(sourceXmlDocument, @"_DeltaTWaterHeating", @"_Value");
                    }

                } else {
                    // The other series give operation and strategy as text ids. Humidity is read
                    // once for both operations, and only these series read
                    // sousentrahmentemperatur; DID614 leaves it NaN.
                    operationID = GetStringValue(sourceXmlDocument, @"_OperationID");
                    strategyID = GetStringValue(sourceXmlDocument, @"_StrategyID");

                    relativeHumidity = GetDoubleValue(sourceXmlDocument, @"_Humidity", @"_Value");

                    if (operationID.Equals("Cooling")) {
                        waterSupplyTemperature = GetDoubleValue(sourceXmlDocument, @"_WaterTemperaturePrim_Cool", @"_Value");
                        primaryAirTemperature = GetDoubleValue(sourceXmlDocument, @"_AirTemperaturePrim_Cool", @"_Value");
                        deltaTwater = GetDoubleValue(sourceXmlDocument, @"_WaterTemperatureDiff_Cool", @"_Value");
                        referenceTemp = GetDoubleValue(sourceXmlDocument, @"_AirTemperatureRoom_Cool", @"_Value");
                        waterVolumeFlow = GetDoubleValue(sourceXmlDocument, @"_WaterVolumeFlow_Cool", @"_Value");
                        sousentrahmentemperatur = GetDoubleValue(sourceXmlDocument, @"_AnsaugtempdiffCool", @"_Value");
                    } else {
                        waterSupplyTemperature = GetDoubleValue(sourceXmlDocument, @"_WaterTemperaturePrim_Heat", @"_Value");
                        primaryAirTemperature = GetDoubleValue(sourceXmlDocument, @"_AirTemperaturePrim_Heat", @"_Value");
                        deltaTwater = GetDoubleValue(sourceXmlDocument, @"_WaterTemperatureDiff_Heat", @"_Value");
                        referenceTemp = GetDoubleValue(sourceXmlDocument, @"_AirTemperatureRoom_Heat", @"_Value");
                        waterVolumeFlow = GetDoubleValue(sourceXmlDocument, @"_WaterVolumeFlow_Heat", @"_Value");
                        sousentrahmentemperatur = GetDoubleValue(sourceXmlDocument, @"_AnsaugtempdiffHeat", @"_Value");
                    }
                }

                // Only the exact id "Cooling" takes the cooling branch, which writes five
                // properties. Any other id, including "CoolingHeating", writes the three
                // heating-side temperature properties; humidity and water volume flow are not
                // written there.
                if (operationID.Equals("Cooling")) {
                    this.SetTarget(waterSupplyTemperature,
                                   clsUnits.eUnit.CelsiusTemp,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"af51d4e3-ede3-4fe3-9741-d9b9492bb114")]);
                    this.SetTarget(primaryAirTemperature,
                                   clsUnits.eUnit.CelsiusTemp,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"365b3561-f7f9-41ed-a706-87a7f6daf42e")]);
                    this.SetTarget(referenceTemp,
                                   clsUnits.eUnit.CelsiusTemp,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"fe292416-d526-469e-bda0-0858aef83e1b")]);
                    this.SetTarget(relativeHumidity,
                                   clsUnits.eUnit.Percent,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"a17af108-f9b4-4023-9045-53025c1e685a")]);
                    this.SetTarget(waterVolumeFlow,
                                   clsUnits.eUnit.lps,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"c713cd25-3a5f-44f9-9d50-c084ee12b6ac")]);
                } else {
                    this.SetTarget(waterSupplyTemperature,
                                   clsUnits.eUnit.CelsiusTemp,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"0d329587-257e-41cb-be35-fedd77c51d26")]);
                    this.SetTarget(primaryAirTemperature,
                                   clsUnits.eUnit.CelsiusTemp,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"0bd8d788-0e27-4ff3-a3df-30f158f32424")]);
                    this.SetTarget(referenceTemp,
                                   clsUnits.eUnit.CelsiusTemp,
                                   targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"256bbd8f-d59f-4fd5-acc7-192e0213bbd7")]);
                }
                // This is written for every series and operation, so DID614 always passes NaN into
                // the unit conversion here.
                this.SetTarget(sousentrahmentemperatur,
                               clsUnits.eUnit.CelsiusDeltaTemp,
                               targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"5a659a35-3581-4b3a-b23b-58752b064e47")]);

                // Both spellings of the constant-water-flow strategy are accepted. For cooling,
                // the water volume flow is written to the cooling flow property again and a
                // strategy id is chosen per series. Series missing from the switch keep their
                // current StrategyId.
                if (strategyID == "V_WaterConst" || strategyID == "VolumeFlowWaterConst") {
                    if (operationID == "Cooling") {
                        this.SetTarget(waterVolumeFlow,
                                       clsUnits.eUnit.lps,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"c713cd25-3a5f-44f9-9d50-c084ee12b6ac")]);
                        switch (target.Code.DisplaySerie) {
                            case "DID-R":
                            case "DID312":
                            case "DID604":
                            case "DID632":
                            case "DID600B-L":
                                target.Business.StrategyId = Guid.Parse(@"b8c603e3-3408-4748-b5d2-62118f3bdd65");
                                break;
                            case "DID614":
                                target.Business.StrategyId = Guid.Parse(@"a45251bc-9331-4d28-bb15-4d69b2c545a3");
                                break;
                            case "DID642":
                                target.Business.StrategyId = Guid.Parse(@"9a3ab8fb-dc72-40ce-bb23-5e86bfa89785");
                                break;
                            case "IDH":
                            case "QLI":
                                target.Business.StrategyId = Guid.Parse(@"90cfcf3a-a3e6-440b-93c5-e67608d3ad41");
                                break;
                            case "BID":
                                target.Business.StrategyId = Guid.Parse(@"959e29cf-7ffb-4d62-a059-90dc8a831776");
                                break;
                        }
                    }

                    // "CoolingHeating" is grouped with heating here, so the heating flow property
                    // and the heating strategy ids apply to it.
                    if (operationID == "Heating" || operationID == "CoolingHeating") {
                        this.SetTarget(waterVolumeFlow,
                                       clsUnits.eUnit.lps,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"4d60457c-2b18-4ad6-ab6d-44a47ddc2c73")]);
                        switch (target.Code.DisplaySerie) {
                            case "DID-R":
                            case "DID312":
                            case "DID604":
                            case "DID632":
                            case "DID600B-L":
                                target.Business.StrategyId = Guid.Parse(@"b58928a6-82b1-4795-bf28-bcb0a8c98986");
                                break;
                            case "DID614":
                                target.Business.StrategyId = Guid.Parse(@"deffb747-4e7c-48e8-91b0-071ef182f699");
                                break;
                            case "DID642":
                                target.Business.StrategyId = Guid.Parse(@"dadff936-591b-4108-b109-9f0999927ac2");
                                break;
                            case "IDH":
                            case "QLI":
                                target.Business.StrategyId = Guid.Parse(@"e5ec3a50-93d5-4ba1-812f-e839d5fa2eb1");
                                break;
                            case "BID":
                                target.Business.StrategyId = Guid.Parse(@"f8fa0ac9-5b37-4425-bb12-6de5fc5cb360");
                                break;
                        }                        
                    }
                }

                // For the constant-delta-T strategy, the stored temperature is the sum of the
                // delta and the supply temperature. For example, supply 16 °C plus delta 2 °C
                // gives 18 °C. If either value is NaN, the sum is NaN too.
                if (strategyID == "dT_WaterConst" || strategyID == "DeltaTWaterConst") {
                    if (operationID == "Cooling") {
                        this.SetTarget(deltaTwater + waterSupplyTemperature,
                                       clsUnits.eUnit.CelsiusTemp,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"8b7403e5-8cd3-4fb4-b8cb-e33a56ebc51e")]);
                        switch (target.Code.DisplaySerie) {
                            case "DID-R":
                            case "DID312":
                            case "DID604":
                            case "DID632":
                            case "DID600B-L":
                                target.Business.StrategyId = Guid.Parse(@"c3ec5379-f470-489a-8283-103591b985b5");
                                break;
                            case "DID614":
                                target.Business.StrategyId = Guid.Parse(@"9b65475b-3779-45bd-b31c-28d76b3a6b2d");
                                break;
                            case "DID642":
                                target.Business.StrategyId = Guid.Parse(@"538b2d1a-15ce-4822-a3eb-48dd542dd0a4");
                                break;
                            case "IDH":
                            case "QLI":
                                target.Business.StrategyId = Guid.Parse(@"cc04b54e-b955-4eba-982d-f89af700cdfe");
                                break;
                            case "BID":
                                target.Business.StrategyId = Guid.Parse(@"89a7c703-d431-4eb1-9d86-605b18584265");
                                break;
                        }
                    }

                    // This mirrors the cooling branch with heating property and strategy ids. As
                    // above, "CoolingHeating" counts as heating.
                    if (operationID == "Heating" || operationID == "CoolingHeating") {
                        this.SetTarget(deltaTwater + waterSupplyTemperature,
                                       clsUnits.eUnit.CelsiusTemp,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse(@"b3f0b9be-fb76-4b3b-8690-72c38ca015f1")]);
                        switch (target.Code.DisplaySerie) {
                            case "DID-R":
                            case "DID312":
                            case "DID604":
                            case "DID632":
                            case "DID600B-L":
                                target.Business.StrategyId = Guid.Parse(@"9eb45161-df2a-45f7-94b6-02db542d46ae");
                                break;
                            case "DID614":
                                target.Business.StrategyId = Guid.Parse(@"ccef8a2a-e7aa-40ae-a42f-59f349fac591");
                                break;
                            case "DID642":
                                target.Business.StrategyId = Guid.Parse(@"7743764f-97aa-44a0-8a7b-1d8ec91fa333");
                                break;
                            case "IDH":
                            case "QLI":
                                target.Business.StrategyId = Guid.Parse(@"4129f380-1477-4b94-8631-ea52cf73d5b7");
                                break;
                            case "BID":
                                target.Business.StrategyId = Guid.Parse(@"81c4d1fc-3ed9-421f-9b54-0e50a83fba60");
                                break;
                        }
                    }
                }

            } catch (Exception) {
            }
            // This runs after the try block, so the state is restored whether or not copying
            // finished.
            target.Business.SetCalculationState(CYSADEX.Business.Product.Objects.CalculationState.Forced);
        }

        /// <summary>
        /// Stores the raw value together with a unit string parsed from sourceUnit, without using
        /// _CurrentMetric. The property's unit therefore follows the source instead of being
        /// converted to the current unit system.
        /// </summary>
        protected void SetTarget_(Double sourceValue, String sourceUnit, CYSADEX.Business.Product.Objects.ITechnicalProperty targetProperty) {
            CYSADEX.Business.Product.Objects.TechnicalProperty prop = (CYSADEX.Business.Product.Objects.TechnicalProperty)targetProperty;
            PhysicalMeasure.Unit unit = CYSADEX.Business.Product.UnitsHelper.CreateUnitFromString(sourceUnit);
            prop.Unit = unit.UnitString();
            prop.Value = sourceValue;
        }

        /// <summary>
        /// Converts the value from sourceUnit into the current unit system via _CurrentMetric and
        /// leaves the property's unit untouched. It needs _CurrentMetric to be set, and
        /// targetProperty must be a TechnicalProperty or the cast throws.
        /// </summary>
        public override void SetTarget(Double sourceValue,
                                       clsUnits.eUnit sourceUnit,
                                       CYSADEX.Business.Product.Objects.ITechnicalProperty targetProperty) {
            ((CYSADEX.Business.Product.Objects.TechnicalProperty)targetProperty).Value = this._CurrentMetric.Value(sourceValue, sourceUnit);
        }

        /// <summary>
        /// Reads the unsaved unit settings, so choices not yet saved are already used. Any failure,
        /// including a missing settings service, falls back to the "DE_lps" shortcut.
        /// </summary>
        protected String GetCurrentMetric() {
            try {
                var pss = ServiceLocator.Current.GetInstance<CYSADEX.Core.Settings.ISettingsService>();
                var metric = pss.GetUnsavedSettings<CYSADEX.Core.Settings.Data.SettingsUnitsData>(null);
                
                return metric.SystemOfUnitsShortCut;
            } catch (Exception) {
                return @"DE_lps";
            }
        }

        /// <summary>
        /// Builds a prefix from the series alias and the pre-character of the first option of part
        /// "01", and removes it with Replace. Replace removes every occurrence, not only a leading
        /// one. For alias DID312, or serie DID604 or DID632, "DE" plus the pre-character is
        /// appended. With alias "DID312" and pre-character "-", for example, "DID312-DE-" is
        /// removed.
        /// </summary>
        protected override String RemoveSerieNameFromOC(String sourceOrdercode, IOrderCode origOC) {
            String preCharacter = origOC.GetPart("01").GetOptions()[0].PreCharacter;
            String pdfPreChar = String.Empty;
            if (origOC.SerieAlias == "DID312" || origOC.Serie == "DID604" || origOC.Serie == "DID632") {
                pdfPreChar = "DE" + preCharacter;
            }

            sourceOrdercode = sourceOrdercode.Replace(origOC.SerieAlias + preCharacter + pdfPreChar, String.Empty);

            return sourceOrdercode;
        }

        #endregion
    }
}
