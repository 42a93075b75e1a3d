/*
 * Converts legacy air diffuser project items, including the extended air diffuser data format,
 * into generic product data. GetCompleteSourceOrderCode rebuilds the source order code for
 * extended data by remapping the serie in the XML, loading it through the project service and
 * forcing segment rules. It also stores an order code in the inherited _origOrderCode field.
 * ConvertProjectItem checks the market area, then suspends calculation and updates the target
 * order code. It copies process and acoustic values through RetrieveDataObject, resumes
 * calculation and records warnings or errors in the supplied event list. TryGetSerieByAlias and
 * IsValidForMarketArea narrow which series may serve as a target.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.AirDiffuserExt.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using Tools.Interchange;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;


namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Specialises the generic legacy converter for air diffusers by adding a helper and overriding
    /// serie lookup, order-code completion, value transfer and market-area rules.
    /// </summary>
    public class AirDiffusersToGenericConverter : LegacyToGenericConverterBase
    {
        private String marketareas;

        public String Marketareas
        {
            get { return marketareas; }
            set { marketareas = value; }
        }

        public AirDiffusersToGenericConverter()
            : base()
        {
            // Runs after the base constructor, so the inherited helper list already exists; the
            // appended helper is then consulted by GetTargetSerieId.
            ConverterHelpers.Add(new AirDiffusersConverterHelper());
        }

        /// <summary>
        /// Helpers are tried in list order and the first one that resolves a serie name decides the
        /// id. If no helper matches, the method returns -1.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            int targetSerieId = -1;

            foreach (IConverterHelper converterHelper in ConverterHelpers)
            {
                String serieName;
                // Only the first successful helper is used; later helpers are not asked even if
                // they could also resolve the order code.
                if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out serieName))
                {
                    targetSerieId = GetSerieIdBySerie(serieName);
                    break;
                }
            }

            return targetSerieId;
        }

        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode,
               XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            // Casts to GenericProductData, so a target of any other IProductData type throws
            // InvalidCastException here.
            this.ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);

        }

        /// <summary>
        /// Main conversion: only series valid for the market area are converted. Either way one
        /// event may be added to souvenirBag, and sourceOrdercode is overwritten with the target's
        /// final presentation.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode,
                XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {

            ITranslatingService translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();

            String serie = target.OrderCode.Serie;
            String serieAlias = target.OrderCode.SerieAlias;

            if (IsValidForMarketArea(serie, serieAlias))
            {
                // turns off the calculation while importing the values from the source ordercode
                target.Business.SetCalculationState(CalculationState.WaitForBulk);


                string message;

                // The returned flag records whether the target order code was changed from the
                // source; the out message is not used further.
                bool valueChanged = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (OrderCode)target.OrderCode, out message);

                // Values are copied while calculation is in bulk-wait state, so all source values
                // land in the target before calculation is switched back on.
                this.RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
                target.Business.SetCalculationState(CalculationState.CalculateImmediately);
                // Clears the order code stored by GetCompleteSourceOrderCode before the
                // comparisons below read OrigOrderCode.
                _origOrderCode = null;
                string filename = string.Empty;
                // A warning is logged only when the order code was updated, this is not a
                // multi-version run and the result differs from the original. For example, an
                // update that reproduces the original presentation logs nothing.
                if (valueChanged && !MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
                {
                    souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
                    {
                        eventType = AbstractProjectItemConverter.ConversionEventType.Warning,
                        id = item.Id,
                        title = ((IProductItem)item).Title,
                        originalOrdercode = OrigOrderCode,
                        convertedOrdercode = target.OrderCode.CurrentPresentation,
                        message = filename
                    });
                }
                else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
                {
                    souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
                    {
                        eventType = AbstractProjectItemConverter.ConversionEventType.Error,
                        id = item.Id,
                        title = ((IProductItem)item).Title,
                        originalOrdercode = sourceOrdercode,
                        convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"),
                        message = filename
                    });
                }

            }
            else
            {
                // Items outside the market area are not converted at all; only an error event is
                // recorded for them.
                string ignoredMessage = string.Empty;
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
                {
                    eventType = AbstractProjectItemConverter.ConversionEventType.Error,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = translatingService.Translate("Product is no more available in the current market area"),
                    message = ignoredMessage
                });
            }

            // Written back through ref in every branch, so the caller always sees the target's
            // current presentation, even when conversion was rejected.
            sourceOrdercode = target.OrderCode.CurrentPresentation;
        }

        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            // Only documents whose root Type attribute names the extended air diffuser data class
            // get special handling. Documents with no root, no Type attribute or another type go
            // to the base implementation.
            if (sourceXmlDocument?.Root?.Attributes()?.FirstOrDefault(a => a.Name.LocalName.Equals("Type"))?.Value != "CYSADEX.Productgroup.AirDiffuserExt.Data.AirDiffuserExtData")
            {
                return base.GetCompleteSourceOrderCode(sourceProductItemOrderCode, sourceXmlDocument);
            }
            IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            string serieName = string.Empty;

            // Get _Serie element to catch aliases 
            XElement ocElement = this.GetOCElement(sourceXmlDocument);
            if (ocElement != null)
            {
                // The serie is rewritten inside the _State element before loading, so the load
                // below already sees the mapped serie rather than an alias.
                var stateElement = GetSubElementByName(ocElement, "_State");
                if (stateElement != null)
                {
                    var serieElement = GetSubElementByName(stateElement, "_Serie");
                    // The boolean result is discarded; serieName is whatever the out parameter
                    // returns. If the _State element is missing, serieName stays empty.
                    _ = dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out serieName);

                    // The sentinel value "TAKE_ORIGINAL" leaves the XML serie untouched.
                    if (!serieName.Equals("TAKE_ORIGINAL"))
                    {
                        serieElement.SetValue(serieName);
                    }
                }
            }
            AirDiffuserExtData newAirData = null;
            try
            {
                // Any exception from loading or from forcing rules is discarded. newAirData stays
                // null only if the load itself failed, and the null-conditional returns below then
                // yield null.
                newAirData = projectService.Load<AirDiffuserExtData>(sourceXmlDocument);
                if (newAirData != null)
                {
                    // Forces rules on every segment option of parts "01" and "02"; options that
                    // are not ISegmentView are skipped.
                    foreach (var option in newAirData?.NewOrdercode.GetPart("01").GetOptions())
                    {
                        if (option is ISegmentView sv)
                            sv.ForceRules(true);
                    }
                    foreach (var option in newAirData?.NewOrdercode.GetPart("02").GetOptions())
                    {
                        if (option is ISegmentView sv)
                            sv.ForceRules(true);
                    }
                }
            }
            catch (Exception)
            {
            }

            // With the sentinel, the loaded order code's own presentation is returned and no order
            // code is stored in _origOrderCode.
            if (serieName.Equals("TAKE_ORIGINAL"))
            {
                return newAirData?.NewOrdercode.CurrentPresentation;
            }

            // Fetches the order code for the mapped serie name, passes it and the loaded order
            // code to TakeOnOldOrdercode, then keeps it in _origOrderCode.
            var x = OCService.GetInstance().GetOrdercode(serieName, true, true, false);


            this.TakeOnOldOrdercode(x, newAirData?.NewOrdercode);
            _origOrderCode = x;

            // The return value is still the loaded data's order code presentation, not the
            // presentation of x.
            return newAirData?.NewOrdercode?.CurrentPresentation;
        }


        /// <summary>
        /// Copies process values and then acoustic values into the target properties. Each group
        /// sits in its own try block, so a failure in the first group does not prevent the acoustic
        /// values from being written.
        /// </summary>
        protected virtual void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            try
            {
                // The root Type attribute decides below whether extended or legacy element names
                // are read.
                String productData = sourceXmlDocument?.Root?.Attributes().FirstOrDefault(a => a.Name.LocalName.Equals("Type"))?.Value;

                dd = new clsUnits(this.GetCurrentMetric());

                // The int cast truncates, so a stored quantity of 2.9 becomes 2.
                target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "_Quantity");

                // The array holds a single serie, so this branch applies only to that exact serie
                // string.
                if (new[] { "KS-2014" }.Contains(target.OrderCode.Serie))
                {

                    // Both factors come from order code option presentations parsed with
                    // double.Parse. A non-numeric presentation throws, and the rest of this block
                    // is skipped.
                    double numberOfVoanes = double.Parse(target.OrderCode.GetPart("02").GetOption("01").CurrentPresentation);
                    double deflectorLength = double.Parse(target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation);


                    double volumeflow = GetFirstValidDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
                    // Volume flow is scaled by both factors divided by 1000; e.g. 120 with 4 vanes
                    // and a length of 500 gives 120 * 4 * 500 / 1000 = 240.
                    SetTarget(volumeflow * numberOfVoanes * deflectorLength / 1000, clsUnits.eUnit.Vdot, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                    double distanceA = GetDoubleValue(sourceXmlDocument, "_DistanceA", "_Value");
                    SetTarget(distanceA, clsUnits.eUnit.L, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);

                    double distanceX = GetDoubleValue(sourceXmlDocument, "_DistanceX", "_Value");
                    SetTarget(distanceX, clsUnits.eUnit.L, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);

                    double distanceH = GetDoubleValue(sourceXmlDocument, "_DistanceH", "_Value");
                    SetTarget(distanceH, clsUnits.eUnit.L, targetProperties[Guid.Parse("b45fc9f3-f000-4e40-a392-c0e7395ba090")]);

                    double deltaT_ks = GetDoubleValue(sourceXmlDocument, "_TempDiff", "_Value");
                    // Zero and negative differences select the first strategy and an offset of 26,
                    // positive ones the second strategy and an offset of 22. For example, -4
                    // becomes 22 and 3 becomes 25.
                    if (deltaT_ks <= 0)
                    {
                        target.Business.StrategyId = Guid.Parse("9eb3146c-6363-479c-be30-0c2f92e89bf6");
                        SetTarget(deltaT_ks + 26, clsUnits.eUnit.T, targetProperties[Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                    }
                    else
                    {
                        target.Business.StrategyId = Guid.Parse("fbce1c04-16af-4c4a-8dae-5276a7e2f3fa");
                        SetTarget(deltaT_ks + 22, clsUnits.eUnit.T, targetProperties[Guid.Parse("346721f3-ec75-488d-9bce-25eaf9896560")]);
                    }
                }
                else
                {

                    double vdotFactor = 1.0;

                    if (target.OrderCode.ProductType.Equals("Slotdiffuser"))
                    {
                        // The factor is the second 'x'-separated token of _FrontOrdercodeExtension
                        // divided by 1000; e.g. "2x1500" gives 1.5. A value without 'x' throws
                        // IndexOutOfRangeException and ends this block.
                        vdotFactor = (double.Parse(GetStringValue(sourceXmlDocument, "_FrontOrdercodeExtension").Split('x')[1])) / 1000;
                    }

                    double volumeflow = GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value") * vdotFactor;
                    SetTarget(volumeflow, clsUnits.eUnit.Vdot, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                    double distanceA = GetDoubleValue(sourceXmlDocument, "_DistanceA", "_Value");
                    SetTarget(distanceA, clsUnits.eUnit.L, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);

                    double distanceH1 = GetDoubleValue(sourceXmlDocument, "_DistanceH1", "_Value");
                    SetTarget(distanceH1, clsUnits.eUnit.L, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);

                    double distanceX = GetDoubleValue(sourceXmlDocument, "_DistanceX", "_Value");
                    SetTarget(distanceX, clsUnits.eUnit.L, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);

                    // The total height is derived rather than read: H1 of 2.5 and X of 3.0 give
                    // 5.5.
                    double distanceH = distanceH1 + distanceX;
                    SetTarget(distanceH, clsUnits.eUnit.L, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000006")]);

                    double deltaT = Double.NaN;
                    string singleRow;

                    // Extended data uses _TempDiff and an element named without a leading
                    // underscore. Legacy data uses _DeltaT and _SingleRowArrangement and also
                    // copies the extra velocity, temperature and area values.
                    if (productData == "CYSADEX.Productgroup.AirDiffuserExt.Data.AirDiffuserExtData")
                    {
                        deltaT = GetDoubleValue(sourceXmlDocument, "_TempDiff", "_Value");
                        singleRow = GetStringValue(sourceXmlDocument, "SingleRowArrangement");
                    }
                    else
                    {
                        deltaT = GetDoubleValue(sourceXmlDocument, "_DeltaT", "_Value");
                        double vH1 = GetDoubleValue(sourceXmlDocument, "_vH1");
                        SetTarget(vH1, clsUnits.eUnit.V, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000001")]);

                        double dTH1 = GetDoubleValue(sourceXmlDocument, "_dTH1");
                        SetTarget(dTH1, clsUnits.eUnit.T, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000002")]);

                        double vL = GetDoubleValue(sourceXmlDocument, "_vL");
                        SetTarget(vL, clsUnits.eUnit.V, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000003")]);

                        double dTL = GetDoubleValue(sourceXmlDocument, "_dTL");
                        SetTarget(dTL, clsUnits.eUnit.T, targetProperties[Guid.Parse("ba195867-7ccc-4932-9999-000000000004")]);

                        double aEff = GetDoubleValue(sourceXmlDocument, "_Aeff");
                        SetTarget(aEff, clsUnits.eUnit.A, targetProperties[Guid.Parse("ba195867-7ccc-4932-7777-000000000001")]);

                        double vEff = GetDoubleValue(sourceXmlDocument, "_vEff");
                        SetTarget(vEff, clsUnits.eUnit.V, targetProperties[Guid.Parse("ba195867-7ccc-4932-7777-000000000002")]);

                        singleRow = GetStringValue(sourceXmlDocument, "_SingleRowArrangement");
                    }

                    // The string comparison is exact and case-sensitive. Any value other than
                    // "false" or "true" leaves StrategyId as it was.
                    if (singleRow.Equals("false"))
                    {
                        // For this one serie a usable positive temperature difference gets its own
                        // strategy and property. NaN, zero or negative values fall back to the
                        // multiple-row strategy, as every other serie does.
                        if (new[] { "RA-2014" }.Contains(target.OrderCode.Serie))
                        {
                            if (!double.IsNaN(deltaT) && deltaT > 0)
                            {
                                target.Business.StrategyId = Guid.Parse("51c61e1a-fb23-4c54-a8e3-43270933e0f8");
                                SetTarget(deltaT, clsUnits.eUnit.T, targetProperties[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
                            }
                            else
                            {
                                SetStrategyMultipleRowArrangement(targetProperties, sourceXmlDocument, target, deltaT);
                            }
                        }
                        
                        else
                        {
                            SetStrategyMultipleRowArrangement(targetProperties, sourceXmlDocument, target, deltaT);
                        }

                    }
                    else if (singleRow.Equals("true"))
                    {
                        target.Business.StrategyId = Guid.Parse("ba195867-7ccc-4932-b232-000000000001");
                    }
                }
            }
            catch (Exception)
            {
            }

            // The acoustic values are keyed by discharge angle. Each angle writes the same seven
            // frequency entries but picks its own Lp and NC index: 0 for 0°, 1 for 45° and 2 for
            // 90°.
            try
            {
                double[] Lp = GetDoubleArray(sourceXmlDocument, "_LWA");
                double[] NC = GetDoubleArray(sourceXmlDocument, "_NC");
                // The int cast truncates, so only an exact 0, 45 or 90 after truncation matches a
                // case. Any other angle writes no acoustic values.
                int dischAngle = (int)GetDoubleValue(sourceXmlDocument, "_DischargeAngle");
                double[] freqValues = GetDoubleArray(sourceXmlDocument, "_GenOctave");
                switch (dischAngle)
                {
                    // Arrays shorter than the indexes used throw IndexOutOfRangeException. Values
                    // written before the failing index stay set, and the rest of this block is
                    // skipped.
                    case 0:
                        SetTarget(freqValues[0], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000063")]);
                        SetTarget(freqValues[1], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000125")]);
                        SetTarget(freqValues[2], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000250")]);
                        SetTarget(freqValues[3], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000000500")]);
                        SetTarget(freqValues[4], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000002000")]);
                        SetTarget(freqValues[5], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000004000")]);
                        SetTarget(freqValues[6], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000008000")]);
                        SetTarget(Lp[0], clsUnits.eUnit.LWA, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000015938")]);
                        SetTarget(NC[0], clsUnits.eUnit.NC, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-000000015939")]);
                        break;
                    case 45:
                        SetTarget(freqValues[0], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000063")]);
                        SetTarget(freqValues[1], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000125")]);
                        SetTarget(freqValues[2], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000250")]);
                        SetTarget(freqValues[3], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000000500")]);
                        SetTarget(freqValues[4], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000002000")]);
                        SetTarget(freqValues[5], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000004000")]);
                        SetTarget(freqValues[6], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000008000")]);
                        SetTarget(Lp[1], clsUnits.eUnit.LWA, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000015938")]);
                        SetTarget(NC[1], clsUnits.eUnit.NC, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-100000015939")]);
                        break;
                    case 90:
                        SetTarget(freqValues[0], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000063")]);
                        SetTarget(freqValues[1], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000125")]);
                        SetTarget(freqValues[2], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000250")]);
                        SetTarget(freqValues[3], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000000500")]);
                        SetTarget(freqValues[4], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000002000")]);
                        SetTarget(freqValues[5], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000004000")]);
                        SetTarget(freqValues[6], clsUnits.eUnit.c, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000008000")]);
                        SetTarget(Lp[2], clsUnits.eUnit.LWA, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000015938")]);
                        SetTarget(NC[2], clsUnits.eUnit.NC, targetProperties[Guid.Parse("ba195867-7ccc-4932-2002-200000015939")]);
                        break;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Selects the multiple-row strategy and writes distance B and the temperature difference.
        /// deltaT is passed through unchanged, so NaN or non-positive values reach the target as
        /// they are.
        /// </summary>
        private void SetStrategyMultipleRowArrangement(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, GenericProductData target, double deltaT)
        {
            target.Business.StrategyId = Guid.Parse("1853afa9-ca3d-45f3-ab3b-1359be9de30d");
            double distanceB = GetDoubleValue(sourceXmlDocument, "_DistanceB", "_Value");
            SetTarget(distanceB, clsUnits.eUnit.L, targetProperties[Guid.Parse("d20a29d9-5ac9-4643-87f6-428fb9fbe7b8")]);
            SetTarget(deltaT, clsUnits.eUnit.T, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);
        }

        /// <summary>
        /// Variant of SetTarget that takes the unit as a string. It casts to the concrete
        /// TechnicalProperty, so any other ITechnicalProperty implementation throws
        /// InvalidCastException. The unit string is set before the value.
        /// </summary>
        protected void SetTarget_(double sourceValue, string sourceUnit, ITechnicalProperty targetProperty)
        {

            TechnicalProperty targetTP = (TechnicalProperty)targetProperty;
            PhysicalMeasure.Unit unit = UnitsHelper.CreateUnitFromString(sourceUnit);
            targetTP.Unit = unit.UnitString();
            targetTP.Value = sourceValue;


        }

        /// <summary>
        /// The base lookup wins whenever it finds anything. Only an empty base result triggers the
        /// local query for generic-adapter series that are not web-only and whose alias matches.
        /// </summary>
        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, string> series = new Dictionary<SerieLegacy, string>();
            series = base.TryGetSerieByAlias(serieAlias);

            if (series.Count > 0) return series;

            ISerieRepository serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var serieCondition = new AndCondition(
                 new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias),
                 new NotNullCondition(SerieLegacy.Column.ProductType),
                 new LikeCondition(SerieLegacy.Column.ProductType, "GENERIC_ADAPTER"),

                 new EqualCondition(SerieLegacy.Column.OnlyWeb, false));

            foreach (var serie in serieRepository.Where(serieCondition))
            {
                try
                {
                    var ocRepo = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                    var ocCondition = new AndCondition(
                        new EqualCondition(OrderCodeLegacy.Column.SerieID, serie.SerieID),
                        new EqualCondition(OrderCodeLegacy.Column.Valid, true));

                    // SingleOrDefault throws if a serie has more than one valid order code. Any
                    // exception in this loop body is rethrown with the alias in the message, so
                    // one bad serie aborts the whole lookup.
                    var oc = ocRepo.Where(ocCondition).SingleOrDefault();

                    var ser = oc != null ? ServiceLocator.Current.GetInstance<ISerieRepository>().GetByKey(oc.SerieID) : null;

                    // A serie is accepted when it is valid for the market area or when its text
                    // starts with "<". It is then mapped to the version of its single valid order
                    // code, and a serie with no valid order code is skipped.
                    if (oc != null && (this.IsValidForMarketArea(ser.SerieText, ser.SerieAlias) || ser.SerieText.StartsWith("<")))
                    {
                        series.Add(serie, oc.Version);
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception($"Duplicated Version of a serie alias {serieAlias}", ex);
                }
            }

            return series;
        }

        /// <summary>
        /// One specific serie is restricted to projects in the two listed countries, whatever its
        /// alias. Every other serie uses the base market-area rule.
        /// </summary>
        protected override bool IsValidForMarketArea(string ocSerie, string serieAlias)
        {
            if (ocSerie == "VSD50_ES-2014")
            {
                if (new[] { "Spain", "UK" }.Contains(GetProjectCountry()))
                    return true;

                return false;
            }

            return base.IsValidForMarketArea(ocSerie, serieAlias);
        }
    }
}
