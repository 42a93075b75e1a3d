/*
 * Converts legacy nozzle-tube diffuser project items into generic product data. A helper maps
 * source order codes that start with "DR30" to a target serie name and an original serie string.
 * The converter asks its registered helpers in order. GetOrigSerie stores the helper that matched,
 * and GetCompleteSourceOrderCode later relies on it, so GetOrigSerie must run first. Converting an
 * item rewrites the serie in the legacy XML, copies measured values into the target's technical
 * properties and picks a calculation strategy from outlet and blind counts. Items whose order code
 * ends up differing are recorded in the souvenir bag.
 */
#region Using Directives

using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.NozzleTube.Data;
using Tools.Interchange;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

#endregion

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Supplies the serie lookups for the "DR30" order-code family. Any other prefix is reported as
    /// not recognised, so other helpers in the list can be tried.
    /// </summary>
    internal class NozzleTubeDiffusersConverterHelper : IConverterHelper
    {
        #region constructor

        internal NozzleTubeDiffusersConverterHelper()
        {
        }

        #endregion

        #region public method

        /// <summary>
        /// Succeeds only for codes starting with "DR30". For example, "DR30-..." gives "DR30-2014"
        /// and true, while any other code gives an empty name and false. A null orderCode throws,
        /// because StartsWith is called on it.
        /// </summary>
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            var result = true;
            if (orderCode.StartsWith("DR30"))
            {
                targetSerie = "DR30-2014";
            }
            else
            {
                result = false;
                targetSerie = string.Empty;
            }
            return result;
        }

        /// <summary>
        /// Success is derived from whether origSerie ended up non-empty, so the "DR30" prefix alone
        /// decides the result, which is "&lt;2.9.0DR30".
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = string.Empty;
            if (sourceOrdercode.StartsWith("DR30"))
            {
                origSerie = "<2.9.0DR30";
            }
            return !string.IsNullOrEmpty(origSerie);
        }

        /// <summary>
        /// Returns the alias unchanged, with no lookup.
        /// </summary>
        public string GetSerieName(IOrderCode orderCode)
        {
            return orderCode.SerieAlias;
        }

        /// <summary>
        /// Every call throws, so callers must not use market-area mapping for this product group.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            throw new NotSupportedException();
        }

        #endregion
    }

    /// <summary>
    /// Legacy-to-generic converter for nozzle-tube diffusers. It works on the single DR30 helper
    /// added in the constructor.
    /// </summary>
    public class NozzleTubeDiffusersToGenericConverter : LegacyToGenericConverterBase
    {
        #region constructor

        public NozzleTubeDiffusersToGenericConverter() : base()
        {
            // Both lookups loop over ConverterHelpers in insertion order and stop at the first
            // helper that answers true.
            this.ConverterHelpers.Add(new NozzleTubeDiffusersConverterHelper());
        }

        #endregion

        #region protected methods

        /// <summary>
        /// Returns -1 when no helper recognises the code. Otherwise the helper's serie name is
        /// resolved to an id, e.g. "DR30..." becomes "DR30-2014" and then its id.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            int result = -1;
            foreach (var helper in this.ConverterHelpers)
            {
                string serieName = null;
                if (helper.TryGetSerieNameBySerie(sourceOrdercode, out serieName))
                {
                    result = this.GetSerieIdBySerie(serieName);
                    break;
                }
            }
            return result;
        }

        protected override string GetOrigSerie(string sourceOrdercode)
        {
            var result = string.Empty;
            foreach (var helper in this.ConverterHelpers)
            {
                string origSerie = null;
                if (helper.TryGetOrigSerieBySerie(sourceOrdercode, out origSerie))
                {
                    result = origSerie;
                    // Keeps the matching helper so GetCompleteSourceOrderCode can ask it again for
                    // the serie written into the XML.
                    connverterHelper = helper;
                    break;
                }
            }

            // Falls back to the already known OrigSerie when no helper matched but a current serie
            // has been set.
            if (result == string.Empty && !string.IsNullOrEmpty(this.CurrentSerie))
            {
                result = this.OrigSerie;
            }

            // Neither a helper nor the fallback gave a serie, so this code cannot be converted.
            if (result == string.Empty)
            {
                throw new NotSupportedException();
            }

            return result;
        }

        /// <summary>
        /// The item must be a ProductItem. The as-cast gives null otherwise and the assignment then
        /// throws.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            var productPositionItem = item as ProductItem;
            // Overwrites the order code with "DR30" before the base conversion, so that the
            // helpers' prefix check succeeds downstream.
            productPositionItem.OrderCode = "DR30";

            base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
        }

        /// <summary>
        /// The target must be GenericProductData, because the cast throws otherwise. The call goes
        /// to the typed overload below.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            var ts = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
            var projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();

            // MARKER: set state to Converting
            target.Business.SetCalculationState(CalculationState.Converting);

            // MARKER: load data
            var data = projectService.GetDataById<CYSADEX.Core.Model.Positions.IData>(item.Id);
            string someOrdercode;
            // The returned flag tells whether the target order code was changed, and it drives
            // which conversion event is recorded below.
            var changedOrdercode = this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, target.OrderCode, out someOrdercode);

            // MARKER: retrieve data
            this.RetrieveDataObject(target.Business, sourceXmlDocument, ref target);

            // set CalcState to normal 
            target.Business.SetCalculationState(CalculationState.Default);

            // MARKER: evaluate consistency
            string message = string.Empty;
            // A changed code that still differs from the original is reported as partially
            // converted. An unchanged code that differs is reported as removed, with translated
            // text in place of the converted code. Nothing is recorded in multiple-version
            // conversion or when the codes match.
            if (changedOrdercode && !this.MultipleVersionConversion && !string.Equals(this.OrigOrderCode, target.OrderCode.CurrentPresentation))
            {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = AbstractProjectItemConverter.ConversionEventType.PartiallyConverted,
                    id = item.Id,
                    title = ((ProductItem)item).Title,
                    originalOrdercode = this.OrigOrderCode,
                    convertedOrdercode = target.OrderCode.CurrentPresentation,
                    message = message
                });
            }
            else if (!this.MultipleVersionConversion && !string.Equals(this.OrigOrderCode, target.OrderCode.CurrentPresentation))
            {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
                {
                    eventType = AbstractProjectItemConverter.ConversionEventType.Removed,
                    id = item.Id,
                    title = ((ProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = ts.Translate("conversion not possible, position will be removed"),
                    message = message
                });
            }
            // Written back through ref so the caller continues with the final presentation of the
            // target order code.
            sourceOrdercode = target.OrderCode.CurrentPresentation;
        }

        protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
        {
            // Stays "1.0.0" when no SerieAlias is set, because only the else branch reads the
            // version from the XML.
            string ocVersion = "1.0.0";
            IEnumerable<string> versList = new List<string>();

            if (string.IsNullOrEmpty(this.SerieAlias))
            {
                var origSerie = this.GetOrigSerie(sourceProductItem.OrderCode);
                var serieService = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>();
                // Matches series whose text begins with origSerie and that have a product group
                // number. Single throws if zero or several rows match.
                var alias = serieService.Where(new AndCondition(
                        new LikeCondition(SerieLegacy.Column.SerieText, origSerie, LikePlaceholder.End),
                        new NotNullCondition(SerieLegacy.Column.ProdgroupNo)))
                    .Select(s => s.SerieAlias).Single();
                versionsToUpgrade = this.TryGetSerieByAlias(alias);
            }
            else
            {
                ocVersion = GetOcVersion(sourceXmlDocument);
                versionsToUpgrade = this.TryGetSerieByAlias(this.SerieAlias);
            }

            // Version.Parse compares numerically, so "1.10.0" is greater than "1.9.0". Single
            // throws unless exactly one entry equals ocVersion.
            CurrentSerie = versionsToUpgrade
                .Where(vers => Version.Parse(vers.Value) == Version.Parse(ocVersion))
                .Select(vers => vers.Key.SerieText).Single();
            // Keeps only versions newer than ocVersion, ascending. For example, with 1.0.0, 1.1.0
            // and 2.0.0 and ocVersion 1.0.0, the result is 1.1.0 then 2.0.0. The query is deferred
            // until enumerated.
            if (versionsToUpgrade.Count > 0)


                versList = versionsToUpgrade
                .OrderBy(vers => Version.Parse(vers.Value))
                .Where(vers => Version.Parse(vers.Value) > Version.Parse(ocVersion))
                .Select(vers => vers.Value);

            return versList;
        }

        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            // A missing document, root or Type attribute gives null. That differs from the type
            // name, so such input is handled by the base implementation.
            var dataType = sourceXmlDocument?.Root?.Attributes().FirstOrDefault(a => a.Name.LocalName.Equals("Type"))?.Value;

            if (dataType != typeof(NozzleTubeDiffuserData).FullName)
            {
                return base.GetCompleteSourceOrderCode(sourceProductItemOrderCode, sourceXmlDocument);
            }

            IProjectService projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();
            string serieName = string.Empty;

            // Rewrites _State/_Serie inside the OC element with the helper's original serie unless
            // the helper returned "TAKE_ORIGINAL".
            XElement ocElement = GetOCElement(sourceXmlDocument);
            if (ocElement != null)
            {
                XElement state = GetSubElementByName(ocElement, "_State");
                if (state != null)
                {
                    XElement se1 = GetSubElementByName(state, "_Serie");
                    // Uses the helper stored by GetOrigSerie.
                    connverterHelper.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out serieName);
                    if (!serieName.Equals("TAKE_ORIGINAL"))
                    {
                        se1.SetValue(serieName);
                    }
                }
            }

            NozzleTubeDiffuserData thcdData = null;
            try
            {
                // A failed load leaves thcdData null, and the method then returns null instead of
                // throwing.
                thcdData = projectService.Load<NozzleTubeDiffuserData>(sourceXmlDocument);
            }
            catch (Exception)
            { }

            // serieName is still empty when the OC element or its _State is absent, and that empty
            // name is passed here.
            IOrderCode stdOrdercode = OCService.GetInstance().GetOrdercode(serieName, true);
            sourceProductItemOrderCode = stdOrdercode != null ? stdOrdercode.CurrentPresentation : null;
            this.TakeOnOldOrdercode(stdOrdercode, thcdData?.NewOrdercode);
            // Keeps the standard order code as the original order code of this conversion.
            this._origOrderCode = stdOrdercode;
            // The result is the new order code held in the loaded legacy data, not the standard
            // code computed above.
            return thcdData?.NewOrdercode.CurrentPresentation;
        }

        protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            // MARKER: set state 
            target.Business.SetCalculationState(CalculationState.Converting);

            // Any exception ends the remaining mapping. Properties already set keep their values
            // and the strategy may stay unset.
            try
            {
                double sourceValue;
                converter = new clsUnits(GetCurrentMetric());


                // Truncates toward zero, so a stored 2.7 becomes quantity 2.
                target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "_Quantity");

                sourceValue = this.GetDoubleValue(sourceXmlDocument, "_VRoom", "_Value");
                this.SetTarget(sourceValue, clsUnits.eUnit.m3_hour, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1")]);

                // Two temperatures are read. Their difference in kelvin and the first value in
                // degrees Celsius are stored, e.g. 20 and 16 give -4 K and 20 °C.
                double sourceVal1 = this.GetDoubleValue(sourceXmlDocument, "_tAL", "_Value");
                double sourceVal2 = this.GetDoubleValue(sourceXmlDocument, "_tZL", "_Value");
                this.SetTarget(sourceVal2 - sourceVal1, clsUnits.eUnit.K, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);
                this.SetTarget(sourceVal1, clsUnits.eUnit.C, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);

                string sideOfCalc = this.GetStringValue(sourceXmlDocument, "SideOfCalculator");

                double pressureDrop = this.GetDoubleValue(sourceXmlDocument, "_AirPressureDrop");

                double ropoValue1 = this.GetDoubleValue(sourceXmlDocument, "_roomSide1", "_Value");
                this.SetTarget(ropoValue1, clsUnits.eUnit.m, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                double ropoValue2 = this.GetDoubleValue(sourceXmlDocument, "_roomSide2", "_Value");
                this.SetTarget(ropoValue2, clsUnits.eUnit.m, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);

                double ropoHeightValue = this.GetDoubleValue(sourceXmlDocument, "_roomHeight", "_Value");
                this.SetTarget(ropoHeightValue, clsUnits.eUnit.m, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);

                double sourceInstHh = this.GetDoubleValue(sourceXmlDocument, "_AssemblyHeight", "_Value");
                this.SetTarget(sourceInstHh, clsUnits.eUnit.m, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("b45fc9f3-f000-4e40-a392-c0e7395ba090")]);

                // Truncated to an integer before it is stored and used to choose the strategy.
                var outlets = (int)this.GetDoubleValue(sourceXmlDocument, "_NumberOfOutlets", "_Value");
                this.SetTarget(outlets, clsUnits.eUnit.NoUnit, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);

                double depthValue = this.GetDoubleValue(sourceXmlDocument, "_DistanceX", "_Value");
                this.SetTarget(depthValue, clsUnits.eUnit.m, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000004")]);

                // blind counts
                int blindsUpper = int.Parse(targetProduct.Ordercode.GetPart("02").GetOption("04").CurrentPresentation);
                // Blind counts come from option "04" of parts "02" and "03". A non-numeric
                // presentation makes int.Parse throw into the catch.
                int blindsLower = int.Parse(targetProduct.Ordercode.GetPart("03").GetOption("04").CurrentPresentation);
                //calc strategy
                if (outlets > 0)
                {
                    // With zero or negative outlets the strategy is left untouched. One outlet
                    // uses the first strategy when both blind counts are equal, or the second when
                    // either count is zero. For example, upper 2 and lower 0 gives the second.
                    switch (outlets)
                    {
                        case 1:
                            if (blindsUpper == blindsLower)
                                target.Business.StrategyId = Guid.Parse("A25B9233-AE49-4500-9FC7-6D9D2789C14F");
                            else if ((blindsUpper == 0) || (blindsLower == 0))
                                target.Business.StrategyId = Guid.Parse("4FB81A1B-4A50-444D-BC37-8F19362B82B2");
                            break;

                        // For two outlets, and for more in the default case, a zero count wins.
                        // Otherwise, if at least one count is positive, the other strategy of that
                        // pair is chosen.
                        case 2:
                            if ((blindsUpper == 0) || (blindsLower == 0))
                                target.Business.StrategyId = Guid.Parse("3083D0CB-42CD-4409-BE75-6451B945E5B9");
                            else if ((blindsUpper > 0) || (blindsLower > 0))
                                target.Business.StrategyId = Guid.Parse("F1887512-4258-4589-AFBD-1A634C776093");
                            break;
                        default:
                            if ((blindsUpper == 0) || (blindsLower == 0))
                                target.Business.StrategyId = Guid.Parse("5912360a-0c41-4cb7-8058-55234b008c67");
                            else if ((blindsUpper > 0) || (blindsLower > 0))
                                target.Business.StrategyId = Guid.Parse("6b5a3760-26d1-4cc2-8c72-f6ecc9e5e114");
                            break;
                    }
                }
            }
            catch (Exception)
            {

            }

            // Runs after the catch, so the state returns to Default even when mapping failed.
            target.Business.SetCalculationState(CalculationState.Default);
        }

        /// <summary>
        /// Sets the unit string parsed from sourceUnit and stores the raw value with no unit
        /// conversion. The property must be a TechnicalProperty or the cast throws.
        /// </summary>
        protected void SetTarget_(double sourceValue, string sourceUnit, ITechnicalProperty targetProperty)
        {
            TechnicalProperty tp = ((TechnicalProperty)targetProperty);
            PhysicalMeasure.Unit sUnit = UnitsHelper.CreateUnitFromString(sourceUnit);

            tp.Unit = sUnit.UnitString();

            tp.Value = sourceValue;
        }

        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            var serieSignature = origOC.GetPart("01").GetOptions()[0].PreCharacter;
            string serieString = string.Empty;

            string serieAdd = string.Empty;
            // For alias "QL-xx", the code "QL-WF-125/x" gives the prefix "QL-WF-", so "125/x" is
            // returned. Replace removes every occurrence of the prefix.
            serieAdd = this.CompleteAliasName(sourceOrdercode, origOC, false);

            if (!string.IsNullOrEmpty(serieAdd))
                sourceOrdercode = sourceOrdercode.Replace(serieAdd, string.Empty);

            return sourceOrdercode;

        }

        /// <summary>
        /// Builds the first two dash-separated parts before the first '/'. With fewer than two
        /// parts, indexing split[1] throws. trimmEnd drops the trailing dash.
        /// </summary>
        private string CompleteAliasName(string sourceOrdercode, IOrderCode origOC, bool trimmEnd)
        {
            string result = string.Empty;
            if (origOC.SerieAlias == "QL-xx")
            {
                var split = sourceOrdercode.Split('/')[0].Split('-');
                result = $"{split[0]}-{split[1]}{(trimmEnd ? "" : "-")}";
            }
            return result;
        }

        /// <summary>
        /// Returns part and option pairs only for "QL-WF" or "QL-WE", and null for any other
        /// identifier.
        /// </summary>
        private static List<OrderCodeOptionReference> GetPossibleRelevantOptonReferences(string identifier)
        {
            List<OrderCodeOptionReference> result = null;
            if (identifier == "QL-WF" || identifier == "QL-WE")
            {
                result = new List<OrderCodeOptionReference>
                {
                    new OrderCodeOptionReference("01", "02"),
                    new OrderCodeOptionReference("01", "04"),

                    new OrderCodeOptionReference("02", "01"),
                    new OrderCodeOptionReference("03", "01"),
                    new OrderCodeOptionReference("04", "01"),
                    new OrderCodeOptionReference("05", "01")
                };
            }
            return result;
        }

        #endregion
    }
}
