/*
 * Converts a legacy Jalousie project item into generic product data. GetCompleteSourceOrderCode
 * rewrites the serie element in the source XML to the original serie key, loads the XML as
 * JalousieData and copies its order code onto a fresh order code of that serie, which is kept in
 * _origOrderCode. ConvertProjectItem updates the target order code, copies technical values from
 * the XML into target properties, and records a conversion event when conversion fails or the
 * resulting code differs from the original. The target's calculation state allows strategy updates
 * while these values are written and is reset to normal afterwards.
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
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Strings;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Utilities;
using CYSADEX.Productgroup.Jalousie.Data;
using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class JalousieToGenericConverter : LegacyToGenericConverterBase
    {
        public JalousieToGenericConverter()
        {
            // Registers the Jalousie prefix mappings with the base converter's helper list.
            this.ConverterHelpers.Add(new JalousieConverterHelper());
        }

        /// <summary>
        /// Casts target to GenericProductData, which throws for any other type. Overload resolution
        /// then picks the more specific overload below, so this call does not recurse.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument,  IProductData target, List<ConversionEvent> souvenirBag)
        {
            this.ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
        {
            ITranslatingService translator = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // Kept as the concrete OrderCode so that its CurrentPresentation can be read after the
            // update to detect a changed code.
            OrderCode TargetOrderCode = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
            
            // Set before the order code update and the data copy so that strategy changes made
            // during them are accepted; it is reset right after the data copy.
            target.Business.SetCalculationState(CalculationState.InitUpdateOfStrategyAllowed);
            
            string sourceOrdercodeModified;
            // The boolean result is only acted on after the data copy, so technical values are
            // retrieved even when the order code update fails.
            bool checkModificationResult = this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, TargetOrderCode, out sourceOrdercodeModified);

            this.RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
            
            target.Business.SetCalculationState(CalculationState.NormalCalculation);

            if (!checkModificationResult)
            {
                //when the conversion is not possible, add a corresponding error
                souvenirBag.Add(new ConversionEvent{eventType=ConversionEventType.Error,
                    id=item.Id,
                    title=((IProductItem)item).Title,
                    originalOrdercode=sourceOrdercode,
                    convertedOrdercode = translator.Translate("conversion not possible, position will be removed"),
                    message = "error"});
                // On failure only the error event is recorded; no changed-ordercode event is added
                // for the same item.
                return;
            }
            // Uses an ordinal comparison, so any difference in characters or case between the two
            // presentations counts as a change.
            if (!string.Equals(this.OrigOrderCode, TargetOrderCode.CurrentPresentation))
            {
                //when the converted ordercode is not consistent with the ordercode from the source file, record the change
                souvenirBag.Add(new ConversionEvent{eventType=ConversionEventType.ChangedOrdercode,
                    id=item.Id,
                    title=((IProductItem)item).Title,
                    originalOrdercode=this.OrigOrderCode,
                    convertedOrdercode=TargetOrderCode.CurrentPresentation,
                    message=string.Empty});
            }
        }
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            // Every call throws NotSupportedException.
            throw new NotSupportedException();
        }
        /// <summary>
        /// Builds the source order code on its original serie, using the helper's out value both
        /// for the XML rewrite and for the order code lookup after loading.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            var ps = ServiceLocator.Current.GetInstance<IProjectService>();
            string origserie = string.Empty;
            XElement rootelement = GetOCElement(sourceXmlDocument);
            if (rootelement != null)
            {
                XElement stateelement = GetSubElementByName(rootelement, "_State");
                if (stateelement != null)
                {
                    XElement serieelement = GetSubElementByName(stateelement, "_Serie");
                    // The boolean result is not used; only the out value decides what follows.
                    this.ci.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origserie);
                    
                    // For the sentinel, the serie stored in the file is left unchanged.
                    if (!origserie.Equals("TAKE_ORIGINAL"))
                    {
                        serieelement.SetValue(origserie);
                    }
                }
            }
            JalousieData obj = null;
            
            //try loading the xml file and force the rules of the first ordercode part
            try
            {
                // Loads only after the serie element is rewritten, so the loaded object is built
                // against the original serie. Part "01" then has its rules forced on every option.
                obj = ps.Load<JalousieData>(sourceXmlDocument);
                // Any exception from loading or from forcing the rules is caught and dropped,
                // which leaves obj null when the load itself failed.
                foreach (IOrderCodeOption curo in ((AbstractProductData)obj)?.OrderCode.GetPart("01").GetOptions())
                {
                    ((ISegmentView)curo).ForceRules(true);
                }
            }
            catch (Exception)
            {
                
            }
            
            if (!origserie.Equals("TAKE_ORIGINAL"))
            {
                // Fetches an order code for the original serie and copies the loaded code's
                // settings onto it. The result becomes the original order code that
                // ConvertProjectItem compares against.
                IOrderCode newOrderCode = OCService.GetInstance().GetOrdercode(origserie, true);
                this.TakeOnOldOrdercode(newOrderCode, ((AbstractProductData) obj)?.OrderCode);
                this._origOrderCode = newOrderCode;
            }
            
            // Returns null when loading failed, because obj is still null.
            return ((AbstractProductData)obj)?.OrderCode.CurrentPresentationUnmodified;
        }

        


        /// <summary>
        /// Copies quantity, air volume flow, air velocity, construction type and angle into target
        /// properties keyed by fixed GUIDs, then picks the calculation strategy. Any exception,
        /// such as a missing dictionary key, ends the method silently and leaves the assignments
        /// already made in place.
        /// </summary>
        private void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            try
            { 
                // The units object is recreated from the current metric on every call.
                cj = new clsUnits(GetCurrentMetric());
                // The cast truncates toward zero, so a stored quantity of 2.9 becomes 2.
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "Quantity");

                double AirVolumeFlow = this.GetDoubleValue(sourceXmlDocument, "_airVolumeflow", "_Value");
                this.SetTarget(AirVolumeFlow, clsUnits.eUnit.m_sec, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                
                double velocity = this.GetDoubleValue(sourceXmlDocument, "_airVelocity", "_Value");
                this.SetTarget(velocity, clsUnits.eUnit.metric_sec, targetProperties[Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0")]);

                string constructiontype = this.GetStringValue(sourceXmlDocument, "_constructionType");
                // Maps letters to numbers: "A" gives 1 and "D" gives 4. Any other value, including
                // a lowercase letter, leaves the property unchanged.
                switch (constructiontype)
                {
                    case "A":
                        this.SetTarget(1, clsUnits.eUnit.none, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    case "B":
                        this.SetTarget(2, clsUnits.eUnit.none, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    case "C":
                        this.SetTarget(3, clsUnits.eUnit.none, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    case "D":
                        this.SetTarget(4, clsUnits.eUnit.none, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        break;
                    default:
                        break;
                }
                int angle = this.GetIntegerValue(sourceXmlDocument, "_angle");
                this.SetTarget(angle, clsUnits.eUnit.Degree, targetProperties[Guid.Parse("41f7ac69-d9eb-42e2-91da-e610da346891")]);

                // configure data object 
                // as fastest check: test _isAirVolumeflowValid against "true"
                string isAirVolumeValid = this.GetStringValue(sourceXmlDocument, "_isAirVolumeflowValid");
                // The comparison is exact and case-sensitive, so "True" or an empty value selects
                // the second strategy.
                if (isAirVolumeValid.Equals("true"))
                {
                    target.Business.StrategyId = new Guid("c5307944-be4f-4bcb-8381-13273fc6b433");
                }
                else
                {
                    target.Business.StrategyId = new Guid("a8928d52-8f8e-4616-b3f4-337c8bc1a48f");
                }
            }
            catch (Exception)
            {

            }
        }

    }
}
