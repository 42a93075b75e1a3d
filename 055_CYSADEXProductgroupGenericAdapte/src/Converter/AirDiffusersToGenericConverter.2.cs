/*
 * Converts legacy air diffuser positions into generic product data. GetTargetSerieId asks the
 * converter helpers for a new series. For AirDiffuserExtData sources, GetCompleteSourceOrderCode
 * rewrites the stored series in the XML, loads the old data and records the new-series order code
 * in _origOrderCode. ConvertProjectItem then updates the target order code, copies quantity, flow,
 * distances, temperature difference and sound values into GUID-keyed technical properties through
 * RetrieveDataObject, clears _origOrderCode, and adds a ConversionEvent to souvenirBag.
 * Market-area checks, including a country rule for one series, decide whether a position or a
 * target series is used at all.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Converter;
using CYSADEX.Core.GenericProduct.Services;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Services;
using CYSADEX.Core.Service;
using CYSADEX.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Properties;
using CYSADEX.Productgroup.GenericAdapter.Services;
using Tools;
using Tools.Interchange;
using CYSADEX.Productgroup.AirDiffuserExt.Data;
using static CYSADEX.Core.Services.AbstractProjectItemConverter;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Converter for AirDiffuser positions
    /// </summary>
    public class AirDiffusersToGenericConverter : LegacyToGenericConverterBase

    {

        #region Properties

        /// <summary>
        /// Market areas
        /// </summary>
        private string marketareas;

        public string Marketareas {
            get { return marketareas; }
            set { marketareas = value; }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Adds the air diffuser helper to ConverterHelpers so GetTargetSerieId can map legacy
        /// series.
        /// </summary>
        public AirDiffusersToGenericConverter() : base()
        {
            ConverterHelpers.Add(new AirDiffusersConverterHelper());
        }


        /// <summary>
        /// Step 1 - Converts the old serie to matching new serie when applicable.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            // -1 is returned when no helper recognises the order code.
            int targetSerieId = -1;
            string seriestr;
            // Helpers are asked in list order, and the first one that returns a series name wins.
            // For example, if two helpers both recognise the code, only the first one's name is
            // looked up.
            foreach (IConverterHelper ConverterHelper in ConverterHelpers)
            {
                if (ConverterHelper.TryGetSerieNameBySerie(sourceOrdercode, out seriestr))
                {
                    targetSerieId = this.GetSerieIdBySerie(seriestr);
                    break;
                }
            }
            return targetSerieId;
        }

        /// <summary>
        /// Step 2 - Updates the new positions based on the old order code and if possible old productdata
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag)
        {
            // Forwards to the GenericProductData overload. A target of any other IProductData type
            // fails the cast with an InvalidCastException.
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
        {
            string targetOrdercode;
            // Resolved from the service locator on each call. It is only used to translate the
            // texts of Failed events.
            ITranslatingService translatingService = (ITranslatingService)CommonServiceLocator.ServiceLocator.Current.GetInstance(typeof(ITranslatingService));
            var ocSerie = target.OrderCode.Serie;
            var ocSeriesAlias = target.OrderCode.SerieAlias;
            // Positions whose series is not valid for the market area are not converted. They only
            // get a Failed event in the else branch.
            if (IsValidForMarketArea(ocSerie, ocSeriesAlias)){
                // Light calculation stays in effect while the order code and properties are
                // written. Automatic calculation is switched back on only after RetrieveDataObject
                // has filled all values.
                target.Business.SetCalculationState(CalculationState.LightCalculation);

                var updateTargetOrderCode =
                 this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (CYSADEX.Core.Model.OC.OrderCode)target.OrderCode, out targetOrdercode);
                this.RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
                target.Business.SetCalculationState(CalculationState.AutoCalculationOn);

                // Reset variable indempotently
                _origOrderCode = null;

                // Making signal or message variable
                string message = string.Empty;
                // A SuccessChange event needs three things: a successful order code update, a
                // conversion that is not multi-version, and an order code that differs from the
                // original. When the codes are equal, or during multi-version conversion, no event
                // is recorded at all.
                if (updateTargetOrderCode && !MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
                {
                    souvenirBag.Add(new ConversionEvent
                    {
                        eventType = ConversionEventType.SuccessChange,
                        id = item.Id,
                        title = ((IProductItem)item).Title,
                        originalOrdercode = OrigOrderCode,
                        convertedOrdercode = target.OrderCode.CurrentPresentation,
                        message = message
                    });
                }
                else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
                {
                    souvenirBag.Add(new ConversionEvent
                    {
                        eventType = ConversionEventType.Failed,
                        id = item.Id,
                        title = ((IProductItem)item).Title,
                        originalOrdercode = sourceOrdercode,
                        convertedOrdercode = translatingService.Translate(
                                "conversion not possible, position will be removed"),
                        message = message
                    });
                }
            }
            else {
                string message = string.Empty;
                souvenirBag.Add(new ConversionEvent
                {
                    eventType = ConversionEventType.Failed,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = translatingService.Translate(
                            "Product is no more available in the current market area"),
                    message = message
                });
            }

            // The ref parameter hands the target's current presentation back to the caller in
            // every branch, including the market-area failure branch.
            sourceOrdercode = target.OrderCode.CurrentPresentation;


        }

        /// <summary>
        /// Get the complete ordercode based upon the old ordercode
        /// </summary>
        /// <param name="sourceXmlDocument"></param>

        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            // The root element's Type attribute tells which legacy data class wrote the XML. Only
            // AirDiffuserExtData documents get the special handling below; every other type goes
            // to the base implementation.
            string TypeOfProduct = sourceXmlDocument?.Root?.Attributes().FirstOrDefault(a => a.Name.LocalName.Equals("Type"))?.Value;
            if(TypeOfProduct != "CYSADEX.Productgroup.AirDiffuserExt.Data.AirDiffuserExtData")
            {
                return base.GetCompleteSourceOrderCode(sourceProductItemOrderCode, sourceXmlDocument);
            }

            var projectService = (IProjectService)CommonServiceLocator.ServiceLocator.Current.GetInstance(typeof(IProjectService));
            // Stays empty if the document has no order code element or no _State child. In that
            // case the TAKE_ORIGINAL check fails and the order code lookup below receives an empty
            // series.
            var origserie = string.Empty;
            var OCEl = GetOCElement(sourceXmlDocument);
            if (OCEl != null)
            {
                XElement state = GetSubElementByName(OCEl, "_State");  
                if (state != null)
                {
                    XElement serie = GetSubElementByName(state, "_Serie");
                    // origserie receives the series for this source order code, or the marker
                    // TAKE_ORIGINAL.
                    ci.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origserie);

                    // Writing the series into the XML before Load makes the loaded data carry the
                    // mapped series. With TAKE_ORIGINAL the document keeps its stored series.
                    if (!origserie.Equals("TAKE_ORIGINAL"))
                    {
                        serie.SetValue(origserie);
                    }
                }
            }
            AirDiffuserExtData sourceProductData = null;
            try{  
                // Any exception from loading or from the option loops is caught and ignored.
                // sourceProductData can then be null or only partly processed, and the
                // null-conditional accesses below then yield null.
                sourceProductData = projectService.Load<AirDiffuserExtData>(sourceXmlDocument);
                // Forces rules on every option of order code parts 01 and 02 that is an
                // ISegmentView. Other option types are skipped.
                foreach (IOrderCodeOption option in sourceProductData?.NewOrdercode.GetPart("01").GetOptions())
                {
                    if(option as ISegmentView != null)
                    {
                         ((ISegmentView)option).ForceRules(true);
                    }
                }
                foreach (IOrderCodeOption option in sourceProductData?.NewOrdercode.GetPart("02").GetOptions())
                {
                    if(option as ISegmentView != null)
                    {
                        ((ISegmentView)option).ForceRules(true);
                    }
                }
            }
            catch (Exception)
            {
            }
            // With TAKE_ORIGINAL, the loaded order code is returned as is, and _origOrderCode is
            // not set.
            if (origserie.Equals("TAKE_ORIGINAL")) { 
                return sourceProductData?.NewOrdercode?.CurrentPresentation;
            }
            // Fetches an order code for the mapped series and passes it to base.TakeOnOldOrdercode
            // together with the loaded one. It is stored in _origOrderCode until
            // ConvertProjectItem clears it.
            var ordercode = CYSADEX.Core.Service.OCService.GetInstance().GetOrdercode(origserie, true);
            base.TakeOnOldOrdercode(ordercode, sourceProductData?.NewOrdercode);
            _origOrderCode = ordercode;
            return sourceProductData?.NewOrdercode?.CurrentPresentation;
        }

        /// <summary>
        /// Retrieve the data from the sourceXmldocument and fill the target properties
        /// </summary>
        /// <param name="targetProperties"></param>
        /// <param name="sourceXmlDocument"></param>
        /// <param name="target"></param>
        protected virtual void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            try{
                // The same Type check as in GetCompleteSourceOrderCode. It selects which XML field
                // names are read for the temperature difference and the row arrangement.
                string TypeOfProduct = sourceXmlDocument?.Root?.Attributes().FirstOrDefault(a => a.Name.LocalName.Equals("Type"))?.Value;

                cj = new clsUnits(GetCurrentMetric());

                // Quantity is set first, so it survives any exception later in this try block.
                target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "_Quantity");

                var multiplikator = 1.0; // multiplicator while Slotdiffusers are designed via ratio parameter (2.4)
                // Example: if _FrontOrdercodeExtension is "2x1500", Split('x')[1] is "1500", so
                // the multiplier is 1.5 and a volume flow of 200 becomes 300. A value without 'x'
                // throws. The catch then skips every assignment after the quantity, but the sound
                // block below still runs.
                if (target.OrderCode.ProductType.Equals("Slotdiffuser"))
                {
                    multiplikator = double.Parse(GetStringValue(sourceXmlDocument, "_FrontOrdercodeExtension").Split('x')[1]) / 1000.0;
                }
                double volumflow = GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value") * multiplikator;
                SetTarget(volumflow, clsUnits.eUnit.M3PH, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                var distanceA = GetDoubleValue(sourceXmlDocument, "_DistanceA", "_Value");
                SetTarget(distanceA, clsUnits.eUnit.M, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);

                var distanceH1 = GetDoubleValue(sourceXmlDocument, "_DistanceH1", "_Value");
                SetTarget(distanceH1, clsUnits.eUnit.M, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);

                var distanceX = GetDoubleValue(sourceXmlDocument, "_DistanceX", "_Value");
                SetTarget(distanceX, clsUnits.eUnit.M, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);

                // Derived rather than read, as the sum of the H1 and X distances. Example: 2.5 +
                // 0.3 gives 2.8.
                var heightOfOcc = distanceH1 + distanceX;
                SetTarget(heightOfOcc, clsUnits.eUnit.M, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000006")]);

                // NaN marks a temperature difference that was never read, for instance if the read
                // throws. The RA-2014 check below tests for it.
                var deltaT = double.NaN;
                string singlerow;
                // AirDiffuserExtData stores the difference as _TempDiff and the flag as
                // SingleRowArrangement, without an underscore. Other sources use _DeltaT and
                // _SingleRowArrangement and also provide the six velocity, temperature and area
                // values set in the else branch.
                if(TypeOfProduct == "CYSADEX.Productgroup.AirDiffuserExt.Data.AirDiffuserExtData") { 
                    deltaT = GetDoubleValue(sourceXmlDocument, "_TempDiff", "_Value");
                    singlerow = GetStringValue(sourceXmlDocument, "SingleRowArrangement");
                }
                else {
                    deltaT = GetDoubleValue(sourceXmlDocument, "_DeltaT", "_Value");

                    var vH1 = GetDoubleValue(sourceXmlDocument, "_vH1");
                    SetTarget(vH1, clsUnits.eUnit.MPS, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000001")]);

                    var dTH1 = GetDoubleValue(sourceXmlDocument, "_dTH1");
                    SetTarget(dTH1, clsUnits.eUnit.K, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000002")]);

                    var vL = GetDoubleValue(sourceXmlDocument, "_vL");
                    SetTarget(vL, clsUnits.eUnit.MPS, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000003")]);

                    var dTL = GetDoubleValue(sourceXmlDocument, "_dTL");
                    SetTarget(dTL, clsUnits.eUnit.K, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000004")]);

                    var Aeff = GetDoubleValue(sourceXmlDocument, "_Aeff");
                    SetTarget(Aeff, clsUnits.eUnit.M2, targetProperties[Guid.Parse("ba195867-7ccc-4932-7777-000000000001")]);

                    var vEff = GetDoubleValue(sourceXmlDocument, "_vEff");
                    SetTarget(vEff, clsUnits.eUnit.MPS, targetProperties[Guid.Parse("ba195867-7ccc-4932-7777-000000000002")]);

                    singlerow = GetStringValue(sourceXmlDocument, "_SingleRowArrangement");
                }

                // The comparison is exact and case-sensitive. A flag other than "false" or "true"
                // leaves StrategyId unchanged.
                if(singlerow.Equals("false")) { 
                    // RA-2014 with a positive, non-NaN temperature difference uses its own
                    // strategy and target property. Zero, a negative value or NaN falls back to
                    // the multiple-row strategy, like every other series.
                    if (new[] { "RA-2014" }.Contains(target.OrderCode.Serie))
                    {
                        if (!double.IsNaN(deltaT) && deltaT > 0)
                        {
                            target.Business.StrategyId = Guid.Parse("51c61e1a-fb23-4c54-a8e3-43270933e0f8");
                            SetTarget(deltaT, clsUnits.eUnit.K,
                                targetProperties[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
                        }
                        else
                        {
                             SetStrategyMultipleRowArrangement(targetProperties, sourceXmlDocument, target,  deltaT);
                        }
                    }
                    else
                    {
                        SetStrategyMultipleRowArrangement(targetProperties, sourceXmlDocument, target,  deltaT);
                    }
                }
                else if (singlerow.Equals("true"))
                {
                    target.Business.StrategyId = Guid.Parse("ba195867-7ccc-4932-b232-000000000001");
                }
            }
            catch (Exception) {
            }
            // A separate try block, so sound values are still attempted when the block above
            // failed partway.
            try{
                var lwaValues =  GetDoubleArray(sourceXmlDocument, "_LWA");
                var noiseValue = GetDoubleArray(sourceXmlDocument, "_NC");
                var dischargeRadiation = (int)GetDoubleValue(sourceXmlDocument, "_DischargeAngle");
                var lpaValues = GetDoubleArray(sourceXmlDocument, "_GenOctave");

                // The discharge angle picks the target property set and the index into the _LWA
                // and _NC arrays: 0 uses index 0, 45 uses index 1 and 90 uses index 2. The first
                // seven _GenOctave entries are used for every angle. Any other angle sets no sound
                // values, and arrays too short for an index throw into the catch below.
                switch (dischargeRadiation)
                {
                    case 0:
                        SetTarget(lpaValues[0], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000063")]);
                        SetTarget(lpaValues[1], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000125")]);
                        SetTarget(lpaValues[2], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000250")]);
                        SetTarget(lpaValues[3], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000500")]);
                        SetTarget(lpaValues[4], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000002000")]);
                        SetTarget(lpaValues[5], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000004000")]);
                        SetTarget(lpaValues[6], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000008000")]);
                        SetTarget(lwaValues[0], clsUnits.eUnit.DBA, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000015938")]);
                        SetTarget(noiseValue[0], clsUnits.eUnit.RC, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000015939")]);
                        break;
                    case 45:
                        SetTarget(lpaValues[0], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000063")]);
                        SetTarget(lpaValues[1], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000125")]);
                        SetTarget(lpaValues[2], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000250")]);
                        SetTarget(lpaValues[3], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000500")]);
                        SetTarget(lpaValues[4], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000002000")]);
                        SetTarget(lpaValues[5], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000004000")]);
                        SetTarget(lpaValues[6], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000008000")]);
                        SetTarget(lwaValues[1], clsUnits.eUnit.DBA, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000015938")]);
                        SetTarget(noiseValue[1], clsUnits.eUnit.RC, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000015939")]);
                        break;
                    case 90:
                        SetTarget(lpaValues[0], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000063")]);
                        SetTarget(lpaValues[1], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000125")]);
                        SetTarget(lpaValues[2], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000250")]);
                        SetTarget(lpaValues[3], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000500")]);
                        SetTarget(lpaValues[4], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000002000")]);
                        SetTarget(lpaValues[5], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000004000")]);
                        SetTarget(lpaValues[6], clsUnits.eUnit.DB, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000008000")]);
                        SetTarget(lwaValues[2], clsUnits.eUnit.DBA, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000015938")]);
                        SetTarget(noiseValue[2], clsUnits.eUnit.RC, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000015939")]);
                        break;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Sets the multiple-row strategy, reads _DistanceB and writes it together with deltaT.
        /// deltaT is written as received, so from the RA-2014 branch it can be NaN, zero or
        /// negative.
        /// </summary>
        private void SetStrategyMultipleRowArrangement(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, GenericProductData target, double deltaT)
        {
            // Multiple row: set data DistanceB & DeltaT.
            target.Business.StrategyId = Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d");
            var distanceB = GetDoubleValue(sourceXmlDocument, "_DistanceB", "_Value");
            SetTarget(distanceB, clsUnits.eUnit.M, targetProperties[Guid.Parse("d20a29d9-5ac9-4643-87f6-428fb9fbe7b8")]);
            SetTarget(deltaT, clsUnits.eUnit.K, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);
        }

        /// <summary>
        /// Casts to TechnicalProperty, which throws for other ITechnicalProperty implementations.
        /// It stores the value unconverted, with the unit string taken from the parsed source unit.
        /// </summary>
        protected void SetTarget_(double sourceValue, string sourceUnit, ITechnicalProperty targetProperty)
        {
            var targetProp = (TechnicalProperty) targetProperty;

            var sUnit = UnitsHelper.CreateUnitFromString(sourceUnit);
            targetProp.Unit = sUnit.UnitString();
            targetProp.Value = sourceValue;
        }

        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, String> oldSeries = new Dictionary<SerieLegacy, string>();
            // Base results take precedence. The generic-adapter series lookup below runs only when
            // the base finds nothing.
            oldSeries = base.TryGetSerieByAlias(serieAlias);
            if (oldSeries.Count > 0)
            {
                return oldSeries;
            }
            ISerieRepository serieRepository = (ISerieRepository)CommonServiceLocator.ServiceLocator.Current.GetInstance(typeof(ISerieRepository));
            // Matches series by alias that have a product type of GENERIC_ADAPTER.
            var conditions =
                    new AndCondition(
                        new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias),
                        new NotNullCondition(SerieLegacy.Column.PGProductType),
                        new LikeCondition(SerieLegacy.Column.PGProductType, "GENERIC_ADAPTER")
                    );
            var targetSeries = serieRepository.Where(conditions);
            foreach (var serie in targetSeries)
            {
                try{
                    IOrderCodeRepository orderCodeRepository = (IOrderCodeRepository)CommonServiceLocator.ServiceLocator.Current
                    .GetInstance(typeof(IOrderCodeRepository));
                    var conditions2 =
                            new AndCondition(
                                new EqualCondition(OrderCodeLegacy.Column.SerieID, serie.SerieID),
                                new EqualCondition(OrderCodeLegacy.Column.Released, true)
                            );
                    // SingleOrDefault throws when a series has more than one released order code.
                    // That exception, and any other, is rethrown below wrapped in a message naming
                    // the alias.
                    var targetOrderCode = orderCodeRepository.Where(conditions2).SingleOrDefault();
                    var targetserie = targetOrderCode == null ? null : CommonServiceLocator.ServiceLocator.Current
                    .GetInstance<ISerieRepository>().GetByKey(targetOrderCode.SerieID);
                    // A series is kept only if it has a released order code and its series is
                    // valid for the market area, or its series text starts with "<". The value
                    // stored for it is the order code's version.
                    if(targetOrderCode != null && (IsValidForMarketArea(targetserie.SerieText, targetserie.SerieAlias) || targetserie.SerieText.StartsWith("<"))){
                    oldSeries.Add(serie, targetOrderCode.Version);
                    }
                }
                catch (Exception e) 
                {
                    throw new Exception(String.Format("Error while reading the version of serie alias {0}", serieAlias), e);
                }
            }
            
            return oldSeries;
        }
        protected override bool IsValidForMarketArea(string ocSerie, string serieAlias)
        {
            // Only this one series gets a country rule: it is valid only when the project country
            // is Spain or UK. All other series defer to the base check.
            if (ocSerie == "VSD50_ES-2014")
            {
                if (new[] { "Spain", "UK" }.Contains(GetProjectCountry()))
                {
                    return true;
                }
                return false;
            }
            return base.IsValidForMarketArea(ocSerie, serieAlias);
        }


        #endregion
    }
}
