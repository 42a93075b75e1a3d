/*
 * Converts a legacy filter project item into generic product data. GetCompleteSourceOrderCode
 * rewrites the legacy "_State/_Serie" value, loads the legacy filter data and copies its order
 * code options onto a freshly fetched order code. For TFC/TFW/TFM/TFP data it also keeps the
 * filter medium in _filterMedium. ConvertProjectItem updates the target order code and then calls
 * RetrieveDataObject, which applies quantity, bag counts, the filter medium accessory and
 * serie-specific technical values and strategy. Many failures are caught and either ignored or
 * reported as ConversionEvent entries in the souvenir bag.
 */
using System;
using System.Linq;
using System.Xml.Linq;

using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;


using CYSADEX.Core.Service;
using CYSADEX.Core.Converter;

using CYSADEX.Business.Product.Objects;

using CommonServiceLocator;


using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.FilterExt.Data;

using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class FilterToGenericConverter : LegacyToGenericConverterBase
    {
        /// <summary>
        /// Filter medium order code taken from legacy HEPA filter data in
        /// GetCompleteSourceOrderCode; while it is null, ApplyFilterMediumTreatment does nothing.
        /// </summary>
        protected IOrderCode _filterMedium;

        public FilterToGenericConverter()
            : base()
        {
            // Adds the filter prefix mapping to ConverterHelpers.
            ConverterHelpers.Add(new FilterConverterHelper());
        }

        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, CYSADEX.Core.Model.Positions.IProductData target, System.Collections.Generic.List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            // Forwards to the GenericProductData overload; a target of any other type arrives
            // there as null through the as-cast.
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, target as GenericProductData, souvenirBag);
        }

        /// <summary>
        /// The product is held in idle calculation while the order code is updated and values are
        /// copied, and it is set back to Initial only afterwards. The event that follows reports
        /// either the failure or a changed order code.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, System.Collections.Generic.List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            ITranslatingService translate = ServiceLocator.Current.GetInstance<ITranslatingService>();
            CYSADEX.Core.Model.OC.OrderCode targetOC = (CYSADEX.Core.Model.OC.OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();

            target.Business.SetCalculationState(CalculationState.IdleCalculation);

            string message;
            bool result = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOC, out message);

            // Values are copied even when the order code update returned false.
            this.RetrieveDataObject(target.Business, sourceXmlDocument, ref target, souvenirBag);

            target.Business.SetCalculationState(CalculationState.Initial);

            // A false result from UpdateTargetOrdercode is logged as an Error whose converted code
            // is the translated removal text.
            if (!result)
            {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = AbstractProjectItemConverter.ConversionEventType.Error,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = translate.Translate("conversion not possible, position will be removed"),
                    message = "error"
                });
            }
            else
            {
                // An OrderCodeChanged event is added only when OrigOrderCode differs from the
                // target's current presentation; string.Equals treats two nulls as equal.
                if (!string.Equals(OrigOrderCode, targetOC.CurrentPresentation))
                {
                    souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                    {
                        eventType = AbstractProjectItemConverter.ConversionEventType.OrderCodeChanged,
                        id = item.Id,
                        title = ((IProductItem)item).Title,
                        originalOrdercode = OrigOrderCode,
                        convertedOrdercode = targetOC.CurrentPresentation,
                        message = string.Empty
                    });
                }
            }
        }


        /// <summary>
        /// This converter does not resolve a target serie id; any call throws
        /// NotSupportedException.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            throw new NotSupportedException();
        }

        protected override CYSADEX.Core.Model.Positions.IProductData CreateProductData(CYSADEX.Core.IProductItem sourceProductItem, int targetSerieId)
        {
            return base.CreateProductData(sourceProductItem, targetSerieId);
        }

        /// <summary>
        /// Copies legacy values inside one try block. The filter-type step runs first, then the
        /// filter medium step, then either the TFC-2014 branch or the air volume flow for all other
        /// series. Any exception silently skips the remaining steps, but the calculation state is
        /// still set back to Initial afterwards.
        /// </summary>
        protected virtual void RetrieveDataObject(CYSADEX.Business.Product.Objects.IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target, System.Collections.Generic.List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            targetProduct.SetCalculationState(CalculationState.IdleCalculation);

            try
            {
                this.ApplyFilterTypeTreatment(targetProduct, sourceXmlDocument, target);
                this.ApplyFilterMediumTreatment(sourceXmlDocument, target, souvenirBag);

                // TFC-2014 picks its calculation strategy from the supply air temperature
                // difference and from the filter class held in part 01, option 04.
                if ((target as GenericProductData).OrderCode.Serie == "TFC-2014")
                {
                    string filterClass = (target as GenericProductData).OrderCode.GetPart("01").GetOption("04").CurrentPresentation;
                    // A zero or negative temperature difference sends the code to the filter class
                    // branches below.
                    double value = GetDoubleValue(sourceXmlDocument, "_temperatureDifferenceSupplyAir", "_Value");

                    // A positive value is raised to at least 2, e.g. 1.5 becomes 2 and 3 stays 3,
                    // and the strategy is then fixed whatever the filter class.
                    if (value > 0)
                    {
                        if (value < 2)
                        {
                            // Worst case in legacy: offered lower bound is 2 Kelvin.
                            value = 2;
                        }

                        // temperatureDifferenceSupplyAir
                        this.SetTarget(value, clsUnits.eUnit.Length, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);

                        target.Business.StrategyId = Guid.Parse("67c03682-b66c-4b13-8d7f-013016b5ea96");
                    }
                    else if (new[] { "AIRNAMIC", "FD", "TDF", "VDW" }.Contains(filterClass))
                    {
                        // Reached only when value is zero or negative; that value is still passed
                        // on and stored as the temperature difference.
                        this.Set_V_A_H1_X_dtz_value(targetProduct, sourceXmlDocument, value);

                        // A single row arrangement needs only the shared distances; otherwise
                        // distanceB is written as well.
                        if (this.GetBooleanValue(sourceXmlDocument, "_singleRowArrangement"))
                        {
                            target.Business.StrategyId = Guid.Parse("c534ed46-b6bb-4917-815b-96bb7cb4091a");
                        }
                        else
                        {
                            target.Business.StrategyId = Guid.Parse("104a284d-887f-4f6c-adb5-0a952ba31be5");

                            // distanceB
                            double distanceB = this.GetDoubleValue(sourceXmlDocument, "_distanceB", "_Value");

                            this.SetTarget(distanceB, clsUnits.eUnit.Length, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);
                        }
                    }
                    else if (new[] { "DLQ", "ADLQ", "DLQL" }.Contains(filterClass))
                    {
                        // DLQ classes get their own strategy and the same shared values. Classes
                        // outside both lists without a positive temperature difference keep
                        // whatever strategy the target already had.
                        target.Business.StrategyId = Guid.Parse("6eaf69be-1b7c-405b-9736-ad3081bd7132");
                        this.Set_V_A_H1_X_dtz_value(targetProduct, sourceXmlDocument, value);
                    }
                }
                else
                {
                    // Non-TFC series read the flow with the one-argument GetDoubleValue overload,
                    // not with the "_Value" sub-element used elsewhere.
                    double airVolumeflow = this.GetDoubleValue(sourceXmlDocument, "_airVolumeflow");

                    // v
                    this.SetTarget(airVolumeflow, clsUnits.eUnit.airflow, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                }
            }
            catch (Exception)
            {

            }
            // Runs after a caught exception too, so a failed copy still leaves the product in the
            // Initial state.
            target.Business.SetCalculationState(CalculationState.Initial);
        }

        /// <summary>
        /// Writes temperature difference, air volume flow and distances A, H1 and X, each to a
        /// property looked up by a fixed id in TechnicalPropertiesByIdDict. Any failure is caught
        /// by the try block in RetrieveDataObject.
        /// </summary>
        private void Set_V_A_H1_X_dtz_value(CYSADEX.Business.Product.Objects.IProduct targetProduct, XDocument sourceXmlDocument, double temperatureDifferenceSupplyAir)
        {
            // temperatureDifferenceSupplyAir
            this.SetTarget(temperatureDifferenceSupplyAir, clsUnits.eUnit.Length, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);

            double airVolumeflow = this.GetDoubleValue(sourceXmlDocument, "_airVolumeflow", "_Value");

            // v
            this.SetTarget(airVolumeflow, clsUnits.eUnit.airflow, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

            double distanceA = this.GetDoubleValue(sourceXmlDocument, "_distanceA", "_Value");

            // a
            this.SetTarget(distanceA, clsUnits.eUnit.Length, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);

            double distanceH1 = this.GetDoubleValue(sourceXmlDocument, "_distanceH1", "_Value");

            // h1
            this.SetTarget(distanceH1, clsUnits.eUnit.Length, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);

            // x
            double distanceX = this.GetDoubleValue(sourceXmlDocument, "_distanceX", "_Value");
            this.SetTarget(distanceX, clsUnits.eUnit.Length, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);
        }

        /// <summary>
        /// Sets the quantity, truncated by the int cast (e.g. 2.9 gives 2). For the DCA, SIF, KSF
        /// and UCA 2014 series it also sets bag counts chosen by the legacy _filterTyp value.
        /// RetrieveDataObject calls this method first, so the unit setup here runs before every
        /// other SetTarget call of the conversion.
        /// </summary>
        private void ApplyFilterTypeTreatment(IProduct targetProduct, XDocument sourceXmlDocument, GenericProductData target)
        {
            // Stays -1 for series other than the four read below, and -1 matches no case.
            int filterTyp = -1;

            //
            //  Unit of measurement
            //
            this.dd = new clsUnits(this.GetCurrentMetric());

            //
            //  Quantity
            //
            target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "Quantity");

            //
            //  Spezialfall DCA
            //
            switch (target.OrderCode.Serie)
            {
                case "DCA-2014":
                case "SIF-2014":
                case "KSF-2014":
                case "UCA-2014":
                    filterTyp = this.GetIntegerValue(sourceXmlDocument, "_filterTyp");
                    break;
            }

            if (target.OrderCode.Serie == "DCA-2014")
            {
                // Only types 0 and 1 are handled; e.g. DCA type 0 writes 5 and type 1 writes 4,
                // and any other value leaves the property untouched.
                switch (filterTyp)
                {
                    case 0: // DCA

                        // numberOfBags
                        this.SetTarget(5, clsUnits.eUnit.pieces,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;

                    case 1: // DCA_M_E

                        // numberOfBags
                        this.SetTarget(4, clsUnits.eUnit.pieces,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                }
            }
            else if (target.OrderCode.Serie == "SIF-2014")
            {
                switch (filterTyp)
                {
                    case 0: //SIF

                        // numberOfBags
                        this.SetTarget(1, clsUnits.eUnit.pieces,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;

                    case 1: // SIF_M_E

                        //numberOfBags
                        this.SetTarget(0, clsUnits.eUnit.pieces,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                }
            }
            else if (target.OrderCode.Serie == "KSF-2014")
            {
                switch (filterTyp)
                {
                    case 0: //KSF

                        // numberOfBags
                        this.SetTarget(4, clsUnits.eUnit.pieces,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;

                    case 1: // KSF_M_E

                        //numberOfBags
                        this.SetTarget(2, clsUnits.eUnit.pieces,
                                       targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                        break;
                }
            }
            else if (target.OrderCode.Serie == "UCA-2014")
            {
                // UCA counts also depend on part 01, option 01: "1SPF" sets one property, "2SPF"
                // sets two, and "2SAF" handles only types 0 and 2.
                if (target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation == "1SPF")
                {
                    switch (filterTyp)
                    {
                        case 0:             // UCA_A_E_S

                            // numberOfBags
                            this.SetTarget(1, clsUnits.eUnit.pieces, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;

                        case 1:             // UCA_E_S

                            // numberOfBags
                            this.SetTarget(0, clsUnits.eUnit.pieces, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;
                    }
                }
                else if (target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation == "2SPF")
                {
                    // E.g. type 2 under "2SPF" writes 0 to the first property and 1 to the second.
                    switch (filterTyp)
                    {
                        case 0:             // UCA_A_E_B_S

                            // numberOfBagsCarbon
                            this.SetTarget(1, clsUnits.eUnit.pieces,
                                        targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);

                            // numberOfBags
                            this.SetTarget(1, clsUnits.eUnit.pieces,
                                           targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;

                        case 1:             // UCA_A_E_B_E_S
                                            // numberOfBagsCarbon


                            this.SetTarget(1, clsUnits.eUnit.pieces,
                                        targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);

                            // numberOfBags
                            this.SetTarget(0, clsUnits.eUnit.pieces,
                                           targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;

                        case 2:             // UCA_E_B_S

                            // numberOfBagsCarbon
                            this.SetTarget(0, clsUnits.eUnit.pieces,
                                        targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);

                            // numberOfBags
                            this.SetTarget(1, clsUnits.eUnit.pieces,
                                           targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;

                        case 3:             // UCA_E_B_E_S

                            // numberOfBagsCarbon
                            this.SetTarget(0, clsUnits.eUnit.pieces,
                                        targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);

                            // numberOfBags
                            this.SetTarget(0, clsUnits.eUnit.pieces,
                                           targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecb218b1-2e5b-4ba0-956e-ff474a7e9ef9")]);
                            break;
                    }
                }
                else if (target.OrderCode.GetPart("01").GetOption("01").CurrentPresentation == "2SAF")
                {
                    switch (filterTyp)
                    {
                        case 0:

                            this.SetTarget(1, clsUnits.eUnit.pieces,
                                        targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;

                        case 2:

                            this.SetTarget(0, clsUnits.eUnit.pieces,
                                        targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1ea73610-0891-485e-82ca-4e99b31c5b4b")]);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Rewrites the legacy _Serie element before the XML is loaded, so Load sees the rewritten
        /// value. Returns the loaded order code's unmodified presentation, or null when loading
        /// failed.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            // Hier wird der Filtertyp bestimmt.        

            var appPersonality = ServiceLocator.Current.GetInstance<CYSADEX.Core.Services.IProjectService>();

            string origSerie = string.Empty;
            XElement rootElement = this.GetOCElement(sourceXmlDocument);

            if (rootElement != null)
            {
                XElement stateElement = this.GetSubElementByName(rootElement, "_State");
                if (stateElement != null)
                {
                    XElement serieElement = this.GetSubElementByName(stateElement, "_Serie");

                    // Serie verändern
                    this.dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origSerie);
                    if (!origSerie.Equals("TAKE_ORIGINAL"))
                    {
                        serieElement.SetValue(origSerie);
                    }
                }
            }

            FilterExtData filterProductData = null;
            // A failed load leaves filterProductData null, and the null-conditional accesses below
            // then yield null instead of throwing.
            try
            {
                filterProductData = appPersonality.Load<FilterExtData>(sourceXmlDocument);
            }
            catch (Exception)
            {
            }

            if (!origSerie.Equals("TAKE_ORIGINAL"))
            {
                // Filter Medium aktualiseren
                CYSADEX.Core.Model.IOC.IOrderCode oc = OCService.GetInstance().GetOrdercode(origSerie, true, true, false);

                // TakeOnOldOrdercode returns at once when the old code is null, so after a failed
                // load oc stays as fetched.
                this.TakeOnOldOrdercode(oc, filterProductData?.OrderCode);

                // The fetched code, with the old options applied, is kept in _origOrderCode.
                _origOrderCode = oc;

                try
                {
                    // A null serie is not in the array, so Contains is false and _filterMedium is
                    // not assigned; non-HEPA data yields null through the as-cast.
                    if (new string[]{"TFC", "TFW", "TFM", "TFP"}.Contains(filterProductData?.OrderCode.Serie))
                    {
                        _filterMedium = (filterProductData as HEPAFilterData)?.FilterMedium;
                    }
                }
                catch
                {
                }
            }

            return filterProductData?.OrderCode.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// For each option of the old code, finds the signature with the same key in the same part
        /// and option of the target, optionally redirected through GenConvTargetReference. DYNAMIC
        /// options then receive the old presentation. Options whose presentation already matches
        /// get ForceRules(true), and the rest select the old signature key.
        /// </summary>
        protected override void TakeOnOldOrdercode(IOrderCode targetOC, IOrderCode oldOC)
        {
            string partKey = string.Empty;
            string optionKey = string.Empty;

            CYSADEX.Core.SyntaxParser parser = new CYSADEX.Core.SyntaxParser();

            // Without a target or an old order code there is nothing to copy.
            if (targetOC == null || oldOC == null)
            {
                return;
            }

            foreach (IOrderCodePart part in oldOC.GetParts())
            {
                foreach (IOrderCodeOption option in part.GetOptions())
                {
                    // Reset for every option, so a redirect parsed for one option does not carry
                    // over to the next.
                    partKey = part.Key;
                    optionKey = option.Key;

                    var signKey = oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.SignaturKey;

                    // Looks up the old key in the target, which needs a part and option under the
                    // old keys even when a redirect follows.
                    ISignature signature = targetOC.GetPart(part.Key).GetOption(option.Key).GetSignature(signKey);

                    //Check whether there is a custom generation override
                    if (!string.IsNullOrWhiteSpace(signature.GenConvTargetReference))
                    {
                        // Overwrites partKey and optionKey with the part and option named in the
                        // reference.
                        parser.ParseTargetPartAndOption(signature.GenConvTargetReference, (CYSADEX.Core.Model.OC.OrderCode)targetOC, out partKey, out optionKey);
                    }

                    var targetOption = targetOC.GetPart(partKey).GetOption(optionKey);

                    if (targetOption.CurrentSignature.SignaturKey == "DYNAMIC")
                    {
                        //für Parameter, welche den Signaturtyp "DYNAMIC" besitzen setzten wir den aktuellen Wert als Draft-Value
                        targetOption.SetCurrentSignatureValue(oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation, true);
                    }
                    else
                    {
                        //für alle anderen Parameter setzten wir den alten Wert(als Draft-Value) ohne das die neuen Ordercoderegeln beachtet werden
                        if (targetOption.CurrentPresentation == oldOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation)
                        {
                            ((ISegmentView)targetOption).ForceRules(true);
                        }
                        else
                        {
                            // Selects the signature by the old key instead of copying the
                            // presentation.
                            targetOption.SetCurrent(signKey);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds the accessory matching _filterMedium to the target's "Filter" accessory group. The
        /// lookup code is the frame (part 01) plus "/" plus the measures (part 02). For "MDF"
        /// frames whose part 02, option 01 ends in "x78", the fourth measure segment is rewritten,
        /// e.g. "1x2x78x50" becomes "1x2x78x46", and "68" would become "64".
        /// </summary>
        private void ApplyFilterMediumTreatment(XDocument sourceXmlDocument, GenericProductData target, System.Collections.Generic.List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            if (_filterMedium != null)
            {
                try
                {
                    string frame = string.Empty;
                    string measures = string.Empty;
                    string oc = string.Empty;

                    frame = _filterMedium.GetPart("01").CurrentPresentation;
                    measures = _filterMedium.GetPart("02").CurrentPresentation;

                    if (_filterMedium.GetPart("01").GetOption("02").CurrentPresentation == "MDF" && _filterMedium.GetPart("02").GetOption("01").CurrentPresentation.EndsWith("x78"))
                    {
                        // Fewer than four segments throws here and leads to the removal event in
                        // the catch.
                        var arr = measures.Split(new char[] { 'x' });
                        arr[3] = arr[3].Replace("50", "46").Replace("68", "64");
                        measures = arr[0] + "x" + arr[1] + "x" + arr[2] + "x" + arr[3];
                    }

                    oc = frame + "/" + measures;

                    // Beutel auf entsprechendes Gehäuse prüfen
                    CYSADEX.Core.UI.IAccessoryGroup accessoryGroup = target.GetAccessoryData().GetGroup("Filter");
                    string def = accessoryGroup.Definition?.ToString();

                    // Single throws when no accessory, or more than one, starts with the code; the
                    // catch then reports the medium as removed.
                    CYSADEX.Core.UI.IAccessory accessory = accessoryGroup.Accessories.Single(a => a.Ordercode != null && a.Ordercode.OrderCodeAsString.StartsWith(oc));
                    var accessorySelectionData = this.CreateAccessorySelectionData(accessoryGroup.GroupId, accessory.Id, accessory.Ordercode.OriginalOrderCode as IOrderCode, 1);

                    // The one matching accessory is added with quantity factor 1.
                    target.Business.AddOrUpdateAccessory(accessorySelectionData, null);
                }
                catch (Exception)
                {
                    // Builds an OrderCodeChanged event titled with the project item child whose Id
                    // equals target.Id. If that child is missing, Single throws out of this catch
                    // and the try block in RetrieveDataObject swallows it.
                    var translate = ServiceLocator.Current.GetInstance<ITranslatingService>();
                    var appPersonality = ServiceLocator.Current.GetInstance<CYSADEX.Core.Services.IProjectService>();
                    
                    // The return value is not used; the title comes from GetProjectItem below.
                    appPersonality.GetItemById(target.Id);
                    var tempItem = (CYSADEX.Core.Model.Projects.AbstractItem)appPersonality.GetProjectItem();

                    var tempProdItem = tempItem.Items.Where(x => x.Id == target.Id).Single();

                    string message = string.Empty;

                    souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                    {
                        eventType = AbstractProjectItemConverter.ConversionEventType.OrderCodeChanged,
                        id = target.Id,
                        title = tempProdItem.Title,
                        originalOrdercode = _filterMedium.CurrentPresentation,
                        convertedOrdercode = translate.Translate("The selected filter medium does not suit to the casing and will be removed"),
                        message = message
                    });
                }
            }
        }

        /// <summary>
        /// Builds selection data under Product.FIXED_ID, taking serie id, presentation and state
        /// from the given order code.
        /// </summary>
        private CYSADEX.Data.Product.Models.AccessorySelectionData CreateAccessorySelectionData(System.Guid groupId, System.Guid accessoryId, IOrderCode ordercode, int quantityFactor)
        {
            return new CYSADEX.Data.Product.Models.AccessorySelectionData
            {
                Id = CYSADEX.Business.Product.Objects.Product.FIXED_ID,
                AccessoryGroupId = groupId,
                AccessoryId = accessoryId,
                SerieId = ordercode.SerieId,
                Ordercode = ordercode.CurrentPresentation,
                OrdercodeState = OCService.GetInstance().GetState(ordercode),
                QuantityFactor = quantityFactor
            };
        }
    }
}
