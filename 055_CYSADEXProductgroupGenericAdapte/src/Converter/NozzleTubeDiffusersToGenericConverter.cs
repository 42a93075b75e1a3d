/*
 * Converts legacy nozzle tube diffuser project items into generic product data by overriding hooks
 * of LegacyToGenericConverterBase. The item's order code is forced to "DR30" so that the single
 * registered helper matches. GetOrigSerie stores the matching helper in dc, and
 * GetCompleteSourceOrderCode reads dc, so GetOrigSerie has to run first.
 * GetCompleteSourceOrderCode rewrites the serie in the source XML, loads the old diffuser data and
 * keeps the original order code in _origOrderCode. RetrieveDataObject then copies the XML values
 * onto technical properties keyed by fixed GUIDs and picks a calculation strategy. Each conversion
 * may add one ConversionEvent to the caller's souvenirBag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

using CommonServiceLocator;

using CYSADEX.Core;
using CYSADEX.Core.Service;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Core.Services;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.ProductData.Services;

using CYSADEX.Business.Product.Objects;

using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

using Tools.Interchange;

using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.NozzleTube.Data;
using CYSADEX.Core.ProductData;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using OrderCodeOptionReference = CYSADEX.Core.Model.OC.OrderCodeOptionReference;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;
using TechnicalProperty = CYSADEX.Business.Product.Objects.TechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class NozzleTubeDiffusersToGenericConverter : LegacyToGenericConverterBase
    {
        public NozzleTubeDiffusersToGenericConverter() : base()
        {
            // ConverterHelpers is searched in insertion order and the first match wins, so this
            // helper is the only mapping unless others are added.
            this.ConverterHelpers.Add(new NozzleTubeDiffusersConverterHelper());
        }

        /// <summary>
        /// Returns -1 when no helper recognises the order code. For example, "DR30…" maps to
        /// "DR30-2014", whose id comes from GetSerieIdBySerie.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            int sRet = -1;

            foreach (IConverterHelper aConverterHelper in this.ConverterHelpers)
            {
                string targetSerie;
                if (aConverterHelper.TryGetSerieNameBySerie(sourceOrdercode, out targetSerie))
                {
                    sRet = GetSerieIdBySerie(targetSerie);
                    break;
                }
            }

            return sRet;
        }

        protected override string GetOrigSerie(string sourceOrdercode)
        {
            string sRet = string.Empty;

            foreach (IConverterHelper aConverterHelper in this.ConverterHelpers)
            {
                string origSerie;
                if (aConverterHelper.TryGetOrigSerieBySerie(sourceOrdercode, out origSerie))
                {
                    sRet = origSerie;
                    // GetCompleteSourceOrderCode calls dc without a null check, so a
                    // helper must have matched here before it runs.
                    this.dc = aConverterHelper;
                    break;
                }
            }

            // This fallback applies only when no helper matched. In that case dc keeps whatever
            // value it had before.
            if (sRet == string.Empty && !string.IsNullOrEmpty(this.CurrentSerie))
                sRet = this.OrigSerie;

            // Neither a helper nor a current serie gave a result, so conversion of this order code
            // cannot go on.
            if (sRet == string.Empty)
                throw new NotSupportedException();

            return sRet;
        }

        /// <summary>
        /// The `as` cast has no null check, so an item that is not a ProductItem throws
        /// NullReferenceException here. Replacing the order code makes later prefix checks on it
        /// match the DR30 helper.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<ConversionEvent> souvenirBag)
        {
            // update the OrderCode
            (item as ProductItem).OrderCode = "DR30";

            // and continue with another converter
            base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
        }

        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag)
        {
            // Narrows the target to GenericProductData; any other IProductData throws
            // InvalidCastException.
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
        {
            var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();

            // Calculation is stopped while the order code and property values are written, so
            // intermediate states are not recalculated. It is resumed at the end.
            target.Business.SetCalculationState(CalculationState.stop);
            IData fromOldProject = projectService.GetDataById<IData>(item.Id);
            string origOrdercodeString;
            // The boolean decides below which kind of conversion event is recorded.
            bool couldUpdateTargetOrdercode = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (OrderCode)target.OrderCode, out origOrdercodeString);
            // RetrieveDataObject stops and restarts calculation itself, so the state is already go
            // when it returns.
            RetrieveDataObject(target.Business, sourceXmlDocument, ref target);

            target.Business.SetCalculationState(CalculationState.go);

            string conversionNote = string.Empty;

            // An event is recorded only when MultipleVersionConversion is off and the new
            // presentation differs from OrigOrderCode. A successful update gives
            // differentOrdercode. A failed one gives Removed, with a translated notice in place of
            // a converted code. The message is the empty conversionNote.
            if (couldUpdateTargetOrdercode && !MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
            {
                souvenirBag.Add(new ConversionEvent
                {
                    eventType = ConversionEventType.differentOrdercode,
                    id = item.Id,
                    title = (item as ProductItem).Title,
                    originalOrdercode = OrigOrderCode,
                    convertedOrdercode = target.OrderCode.CurrentPresentation,
                    message = conversionNote
                });
            }
            else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
            {
                souvenirBag.Add(new ConversionEvent
                {
                    eventType = ConversionEventType.Removed,

                    id = item.Id,
                    title = (item as ProductItem).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"),
                    message = conversionNote
                });
            }

            // Passing back through ref gives the caller the converted presentation instead of the
            // legacy code.
            sourceOrdercode = target.OrderCode.CurrentPresentation;
        }

        protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
        {
            // "1.0.0" is the starting version when no SerieAlias is set; otherwise the version is
            // read from the old project.
            string ocVersion = "1.0.0";
            IEnumerable<string> listVersionNumberToUpgrade = new string[] { };
            if (string.IsNullOrEmpty(SerieAlias))
            {
                // Besides returning the series string, this call sets dc for
                // GetCompleteSourceOrderCode.
                string origSerie = GetOrigSerie(sourceProductItem.OrderCode);
                
                var seriesRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
                IWhereCondition whereCondition = new AndCondition(
                    new LikeCondition(SerieLegacy.Column.Serie, origSerie),
                    new NotNullCondition(SerieLegacy.Column.PlugInName));

                // Single throws unless exactly one series row matches the serie and has a plugin
                // name.
                string serieAlias = seriesRepository.Where(whereCondition).Select(s => s.SerieAlias).Single();

                versionsToUpgrade = TryGetSerieByAlias(serieAlias);
            }
            else
            {
                // Grab the OC version from the old project
                ocVersion = GetOcVersion(sourceXmlDocument);
                versionsToUpgrade = TryGetSerieByAlias(SerieAlias);
            }

            // Single requires exactly one version equal to ocVersion. Parsing compares
            // numerically, so "1.10.0" does not equal "1.1.0".
            this.CurrentSerie = (from vers in versionsToUpgrade
                                 where Version.Parse(vers.Value) == Version.Parse(ocVersion)
                                 select vers.Key.SerieText).Single();

            if (versionsToUpgrade.Count > 0)
            {
               
                // Returns versions newer than ocVersion in ascending order. For example, {1.0.0,
                // 1.2.0, 2.0.0} with ocVersion 1.0.0 yields 1.2.0 then 2.0.0. The query is
                // deferred and runs when the caller enumerates it.
                listVersionNumberToUpgrade = from vers in
                                                 (from vers in versionsToUpgrade
                                                  orderby Version.Parse(vers.Value)
                                                  select vers)
                                             where Version.Parse(vers.Value) > Version.Parse(ocVersion)
                                             select vers.Value;
            }

            return listVersionNumberToUpgrade;
        }

        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            // A null document, a missing root or a missing Type attribute all compare unequal to
            // the type name, so these cases fall back to the base implementation.
            if (sourceXmlDocument?.Root?.Attributes()
                .FirstOrDefault(a => a.Name.LocalName.Equals("Type"))?.Value != "CYSADEX.Productgroup.NozzleTube.Data.NozzleTubeDiffuserData")
            {
                return base.GetCompleteSourceOrderCode(sourceProductItemOrderCode, sourceXmlDocument);
            }
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            string origSerie = string.Empty;

            // rename new alias into old
            XElement ocSection = GetOCElement(sourceXmlDocument);
            if (ocSection != null)
            {
                // _State
                XElement stateSection = GetSubElementByName(ocSection, "_State");
                if (stateSection != null)
                {
                    // _Serie
                    XElement serieSection = GetSubElementByName(stateSection, "_Serie");
                    // origSerie stays empty when _OC or _State is missing. Within _State, a _Serie
                    // element must exist, or SetValue throws.
                    dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out origSerie);
                    if (!origSerie.Equals("TAKE_ORIGINAL"))
                    {
                        // The serie is rewritten in the XML before Load, so the loaded data sees
                        // the original serie name.
                        serieSection.SetValue(origSerie);
                    }
                }
            }

            NozzleTubeDiffuserData product = null;
            // A failed load is swallowed and product stays null. The null-conditional accesses
            // below then pass null on and make the method return null.
            try
            {
                product = projectService.Load<NozzleTubeDiffuserData>(sourceXmlDocument);
            }
            catch (Exception)
            {
            }

            IOrderCode origOc = OCService.GetInstance().GetOrdercode(origSerie, true, true, false);
            sourceProductItemOrderCode = origOc?.CurrentPresentation;

            TakeOnOldOrdercode(origOc, product?.NewOrdercode);

            // save origOc
            _origOrderCode = origOc;
            return product?.NewOrdercode?.CurrentPresentation;
        }

        /// <summary>
        /// Every read is wrapped in a single try. The first missing value or failed parse skips all
        /// later mappings and the strategy choice, but the calculation state is still restored
        /// afterwards.
        /// </summary>
        protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            target.Business.SetCalculationState(CalculationState.stop);
            try
            {
                dd = new clsUnits(GetCurrentMetric());

                // Casting a null double? throws and lands in the catch. A non-null value is
                // truncated toward zero, so 2.9 becomes 2.
                target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "_Quantity");

                //Volume
                double? dValue;
                dValue = GetDoubleValue(sourceXmlDocument, "_VRoom", "_Value");
                SetTarget(dValue.Value, clsUnits.eUnit.eM3_H, targetProduct.TechnicalPropertiesByIdDict[new Guid("f5115b36-fd67-46c3-872c-063f26aeb9b1")]);

                //AL and ZL 
                double? a = GetDoubleValue(sourceXmlDocument, "_tAL", "_Value");
                double? z = GetDoubleValue(sourceXmlDocument, "_tZL", "_Value");
                // Stores the _tZL minus _tAL difference in K, and _tAL on its own with the eMC
                // unit. For example, 22 and 18 give 4.
                SetTarget(z.Value - a.Value, clsUnits.eUnit.eK, targetProduct.TechnicalPropertiesByIdDict[new Guid("ba195867-7ccc-4932-0002-000000000007")]);
                SetTarget(a.Value, clsUnits.eUnit.eMC, targetProduct.TechnicalPropertiesByIdDict[new Guid("fe292416-d526-469e-bda0-0858aef83e1b")]);

                string sideOfCalculator = GetStringValue(sourceXmlDocument, "SideOfCalculator"); // there is no valid propertie for this

                // and ignore this. this property is writeonly 
                double? airPressureDrop = GetDoubleValue(sourceXmlDocument, "_AirPressureDrop"); // there is no valid propertie for this

                // Axis X
                double? DistanceToWallx1 = GetDoubleValue(sourceXmlDocument, "_roomSide1", "_Value");
                // An explicit cast of a missing value throws InvalidOperationException, which ends
                // the mapping through the catch.
                SetTarget((double)DistanceToWallx1, clsUnits.eUnit.eM, targetProduct.TechnicalPropertiesByIdDict[new Guid("ecf1d861-6718-4a83-afa5-95d1b6627614")]);

                double? DistanceToWallx2 = GetDoubleValue(sourceXmlDocument, "_roomSide2", "_Value");
                SetTarget((double)DistanceToWallx2, clsUnits.eUnit.eM, targetProduct.TechnicalPropertiesByIdDict[new Guid("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                //Axis Y
                double? DistanceToWally = GetDoubleValue(sourceXmlDocument, "_roomHeight", "_Value");
                SetTarget((double)DistanceToWally, clsUnits.eUnit.eM, targetProduct.TechnicalPropertiesByIdDict[new Guid("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);

                double? AssemblyHeight = GetDoubleValue(sourceXmlDocument, "_AssemblyHeight", "_Value");
                SetTarget((double)AssemblyHeight, clsUnits.eUnit.eM, targetProduct.TechnicalPropertiesByIdDict[new Guid("b45fc9f3-f000-4e40-a392-c0e7395ba090")]);

                int numberOfOutlets = (int)GetDoubleValue(sourceXmlDocument, "_NumberOfOutlets", "_Value");
                SetTarget(numberOfOutlets, clsUnits.eUnit.eNumber, targetProduct.TechnicalPropertiesByIdDict[new Guid("682664f8-0755-48e7-bb09-8cd896365247")]);
                double distanceToDevice = base.GetDoubleValue(sourceXmlDocument, "_DistanceX", "_Value");
                SetTarget(distanceToDevice, clsUnits.eUnit.eM, targetProduct.TechnicalPropertiesByIdDict[new Guid("ba195867-7ccc-4932-0002-000000000004")]);

                #region Special case in GenericContext

                // Options "04" of parts "02" and "03" must hold integer text. A FormatException
                // leaves StrategyId unchanged.
                int nozzlesValue = int.Parse(targetProduct.Ordercode.GetPart("02").GetOption("04").CurrentPresentation);
                int pipesValue = int.Parse(targetProduct.Ordercode.GetPart("03").GetOption("04").CurrentPresentation);
                // A zero or negative outlet count keeps the existing strategy.
                if (numberOfOutlets > 0)
                {
                    switch (numberOfOutlets)
                    {
                        case 1: 
                            // The equality test comes first, so 0 nozzles and 0 pipes pick the
                            // first GUID. With 2 and 3, the second GUID is picked only when one of
                            // them is zero; otherwise nothing changes.
                            if (nozzlesValue == pipesValue)
                                target.Business.StrategyId = new Guid("a25b9233-ae49-4500-9fc7-6d9d2789c14f");
                            else if (nozzlesValue == 0 || pipesValue == 0)
                                target.Business.StrategyId = new Guid("4fb81a1b-4a50-444d-bc37-8f19362b82b2");
                            break;
                        case 2:
                            // For two outlets, 0 and 3 pick the first GUID, and 2 and 3 pick the
                            // second.
                            if(nozzlesValue == 0 || pipesValue == 0)
                                target.Business.StrategyId = new Guid("3083d0cb-42cd-4409-be75-6451b945e5b9");
                            else if (nozzlesValue > 0 || pipesValue > 0)
                                target.Business.StrategyId = new Guid("f1887512-4258-4589-afbd-1a634c776093");
                            break;
                        default: 
                            // Three or more outlets follow the same zero/positive rule with their
                            // own strategy GUIDs.
                            if(nozzlesValue == 0 || pipesValue == 0)
                                target.Business.StrategyId = new Guid("5912360a-0c41-4cb7-8058-55234b008c67");
                            else if(nozzlesValue > 0 || pipesValue > 0)
                                target.Business.StrategyId = new Guid("6b5a3760-26d1-4cc2-8c72-f6ecc9e5e114");
                            break;

                    }
                }

                #endregion
            }
            catch (Exception)
            {
            }

            // This runs even after a swallowed exception, so calculation is never left stopped.
            target.Business.SetCalculationState(CalculationState.go);
        }

        /// <summary>
        /// Casts to the concrete TechnicalProperty (InvalidCastException otherwise). The unit
        /// string is normalised through UnitsHelper, and the value is stored exactly as given, with
        /// no unit conversion.
        /// </summary>
        protected void SetTarget_(double sourceValue, string sourceUnit, ITechnicalProperty targetProperty)
        {
            TechnicalProperty helper = (TechnicalProperty)targetProperty;
            var currentUnit = CYSADEX.Business.Product.UnitsHelper.CreateUnitFromString(sourceUnit);
            helper.Unit = currentUnit.UnitString();
            helper.Value = sourceValue;
        }

        #region Different Logic removing Serie Alias

        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            // GetPart("01") needs at least one option, or indexing throws.
            string pre1 = origOC.GetPart("01").GetOptions()[0].PreCharacter;
            string pre2 = string.Empty;

            var aliasName = string.Empty;

            // The alias is taken with its trailing dash, so removing it also drops the separator.
            aliasName = CompleteAliasName(sourceOrdercode, origOC, false);

            if (!string.IsNullOrEmpty(aliasName))
                sourceOrdercode = sourceOrdercode.Replace(aliasName, string.Empty);
            return sourceOrdercode;
        }

        /// <summary>
        /// Applies only to the "QL-xx" alias. The part before the first '/' must contain at least
        /// two dash-separated pieces, or indexing throws. Other aliases yield an empty string.
        /// </summary>
        private string CompleteAliasName(string sourceOrdercode, IOrderCode origOC, bool trimmEnd)
        {
            var aliasName = string.Empty;
            if (origOC.SerieAlias == "QL-xx")
            {
                var bits = sourceOrdercode.Split('/')[0].Split('-');
                aliasName = $"{bits[0]}-{bits[1]}{(trimmEnd ? "" : "-")}";
            }
            return aliasName;
        }

        #endregion
        #region GenericContext

        /// <summary>
        /// Returns null for any identifier other than QL-WF or QL-WE. For those two, it returns six
        /// fixed part/option pairs.
        /// </summary>
        private static List<OrderCodeOptionReference> GetPossibleRelevantOptonReferences(string identifier)
        {
            if (identifier != "QL-WF" && identifier != "QL-WE")
                return null;

            return new List<OrderCodeOptionReference> {
                new OrderCodeOptionReference("01", "02"),
                new OrderCodeOptionReference("01", "04"),
                new OrderCodeOptionReference("02", "01"),
                new OrderCodeOptionReference("03", "01"),
                new OrderCodeOptionReference("04", "01"),
                new OrderCodeOptionReference("05", "01"),
            };
        }

        #endregion
    }
}
