namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    using System;
    using System.Collections.Generic;
    using System.Xml.Linq;
    using CommonServiceLocator;
    using CYSADEX.Core;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.OC;
    using CYSADEX.Core.Model.Positions;
    using CYSADEX.Core.Service;
    using CYSADEX.Core.Services;
    using CYSADEX.Core.Settings;
    using CYSADEX.Productgroup.Jalousie.Data;
    using CYSADEX.Productgroup.GenericAdapter.Data;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.ProductData.Services;
    using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

    /// <summary>
    /// Konvertiert Jalousieprojektdaten von der alten XML-Struktur in die neue GenericAdapter-Struktur.
    /// </summary>
    /// <seealso cref="LegacyToGenericConverterBase" />
    public class JalousieToGenericConverter : LegacyToGenericConverterBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="JalousieToGenericConverter"/> class.
        /// </summary>
        /// <remarks>
        /// Constructor.
        /// </remarks>
        public JalousieToGenericConverter()
        {
            this.ConverterHelpers.Add(new JalousieConverterHelper());
        }

        /// <summary>
        /// Convert the project item object.
        /// </summary>
        /// <param name="item">The original item.</param>
        /// <param name="sourceOrdercode">The source ordercode.</param>
        /// <param name="sourceXmlDocument">The source Xml document.</param>
        /// <param name="target">The target data object.</param>
        /// <param name="souvenirBag">The bag collecting all conversion events which should be memorized in the logging system.</param>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag)
        {
            // The target must be a GenericProductData, or this cast throws InvalidCastException.
            this.ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        /// <summary>
        /// Convert the project item object.
        /// </summary>
        /// <param name="item">The original item.</param>
        /// <param name="sourceOrdercode">The source ordercode.</param>
        /// <param name="sourceXmlDocument">The source Xml document.</param>
        /// <param name="target">The target data object.</param>
        /// <param name="souvenirBag">The bag collecting all conversion events which should be memorized in the logging system.</param>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
        {
            var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            var targetOrdercode = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();

            // Calculations stay blocked while the order code and the technical values are written.
            // They are set active again even when the order code update failed, because
            // RetrieveDataObject absorbs its own exceptions.
            target.Business.SetCalculationState(CalculationState.UserInterfaceBlocked);
            bool conversionResult = this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out string conversionResultMessage);

            this.RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);

            target.Business.SetCalculationState(CalculationState.Active);

            // The failure is recorded only after the data transfer and the state reset. This
            // method only logs the event and does not remove the position itself.
            if (!conversionResult)
            {
                souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.Failed, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = sourceOrdercode, convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"), message = "error" });
                return;
            }

            // A replacement is logged only when the resulting presentation differs from the
            // original order code string.
            if (!string.Equals(this.OrigOrderCode, targetOrdercode.CurrentPresentation))
            {
                souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.OrdercodeReplaced, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = this.OrigOrderCode, convertedOrdercode = targetOrdercode.CurrentPresentation, message = string.Empty });
            }
        }

        /// <summary>
        /// Getting the target serie id is not supported for this converter.
        /// </summary>
        /// <param name="sourceOrdercode">The sourceOrderCode.</param>
        /// <returns>Never returns.</returns>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            // This converter never resolves a target serie id; any call throws.
            throw new NotSupportedException();
        }

        /// <summary>
        /// Gets the complete ordercode.
        /// </summary>
        /// <param name="sourceProductItemOrderCode">The product item order code.</param>
        /// <param name="sourceXmlDocument">The source XML document.</param>
        /// <returns>The complete ordercode.</returns>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            var projectLoadingService = ServiceLocator.Current.GetInstance<IProjectService>();
            string origProductItemOrderCode = string.Empty;

            var ocElement = this.GetOCElement(sourceXmlDocument);
            if (ocElement != null)
            {
                // The stored _Serie value is overwritten with the original serie name before
                // loading, so the project is read under the old series definition.
                var stateElement = GetSubElementByName(ocElement, "_State");
                if (stateElement != null)
                {
                    var serieElement = GetSubElementByName(stateElement, "_Serie");

                    this.dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origProductItemOrderCode);

                    // "TAKE_ORIGINAL" leaves the stored serie and the loaded order code untouched.
                    if (!origProductItemOrderCode.Equals("TAKE_ORIGINAL"))
                    {
                        serieElement.SetValue(origProductItemOrderCode);
                    }
                }
            }

            // load product data...
            JalousieData sourceData = null;
            try
            {
                // Load can throw on order code structures the plug-in does not recognise. A null
                // result also throws in the loop below, and the catch absorbs both cases, leaving
                // sourceData null.
                sourceData = projectLoadingService.Load<JalousieData>(sourceXmlDocument);

                // forze rules for options which have no real ruleset defined, but are necessary for bonding the converter data on complete ordercode level
                foreach (var option in sourceData?.OrderCode.GetPart("01").GetOptions())
                {
                    (option as ISegmentView).ForceRules(true);
                }
            }
            catch (Exception)
            {
                // Catch the exception while loading the project. The error is because of an invalid ordercode structure which is not recognised by the plug-in itself.
            }

            // set related orderCode...
            if (!origProductItemOrderCode.Equals("TAKE_ORIGINAL"))
            {
                // A fresh order code for the original serie receives the loaded options and is
                // kept for the later comparison. The source passed in is null when loading failed.
                var origOrderCode = OCService.GetInstance().GetOrdercode(origProductItemOrderCode, true, true, false);
                this.TakeOnOldOrdercode(origOrderCode, sourceData?.OrderCode);
                this._origOrderCode = origOrderCode;
            }

            // Returns null when the project could not be loaded.
            return sourceData?.OrderCode.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Retrieves the data object.
        /// </summary>
        /// <param name="targetProperties">The target properties.</param>
        /// <param name="sourceXmlDocument">The source Xml document.</param>
        /// <param name="target">The GenericProductData target.</param>
        private void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            try
            {
                // The unit helper is rebuilt for each item so conversions follow the current
                // metric setting. Quantity below is truncated, not rounded: 2.9 becomes 2.
                dd = new Tools.Interchange.clsUnits(this.GetCurrentMetric());

                // calculation parameters
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "Quantity");               

                // _airVolumeflow
                // Ganzzahlige Luftmenge in m³/h
                double tmpDouble = this.GetDoubleValue(sourceXmlDocument, "_airVolumeflow", "_Value");
                // A missing property key throws KeyNotFoundException. The catch at the end then
                // skips every later value and the strategy choice without any log entry.
                this.SetTarget(tmpDouble, Tools.Interchange.clsUnits.eUnit.eUnitVolFlow, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                // _airVelocity
                tmpDouble = this.GetDoubleValue(sourceXmlDocument, "_airVelocity", "_Value");
                this.SetTarget(tmpDouble, Tools.Interchange.clsUnits.eUnit.eSpeedMeterperS, targetProperties[Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0")]);

                // _constructionType 
                // Type der Bauart: 1 = Durchgängig (_TypeA), 2 = Mittelteil geteilt (_TypeB), 3 = Mittelteil versetzt (_TypeC), 4 = Mittelteil geknickt (_TypeD)
                string tmpString = this.GetStringValue(sourceXmlDocument, "_constructionType");
                // Only A to D are mapped, to 1 to 4. Any other or empty value leaves the
                // construction type property unchanged.
                switch (tmpString)
                {
                    case "A": // Durchgängig
                        this.SetTarget(1d, Tools.Interchange.clsUnits.eUnit.NOUNIT, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    case "B": // Mittelteil geteilt
                        this.SetTarget(2d, Tools.Interchange.clsUnits.eUnit.NOUNIT, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    case "C": // Mittelteil versetzt
                        this.SetTarget(3d, Tools.Interchange.clsUnits.eUnit.NOUNIT, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    case "D": // Mittelteil geknickt
                        this.SetTarget(4d, Tools.Interchange.clsUnits.eUnit.NOUNIT, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                }

                // _angle
                // Stellwinkel in Grad [°]
                int tmpInt = this.GetIntegerValue(sourceXmlDocument, "_angle");
                this.SetTarget(tmpInt, Tools.Interchange.clsUnits.eUnit.eUnitDegreeAngle, targetProperties[Guid.Parse("41f7ac69-d9eb-42e2-91da-e610da346891")]);

                // calculation options
                if (this.GetStringValue(sourceXmlDocument, "_isAirVolumeflowValid").Equals("true")) // ganzzahlige Luftmenge!
                {
                    // Only the exact lowercase string "true" selects this strategy; every other
                    // value, including "True", takes the second one.
                    target.Business.StrategyId = new Guid(("c5307944-be4f-4bcb-8381-13273fc6b433"));
                }
                else // not ganzzahlig...
                {
                    target.Business.StrategyId = new Guid(("a8928d52-8f8e-4616-b3f4-337c8bc1a48f"));
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
