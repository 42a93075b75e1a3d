/*
 * Converts one legacy fire-damper project item into a generic product. The legacy XML is reloaded
 * under a mapped serie to rebuild the source order code, a matching target serie is looked up, and
 * quantity, volume flow, calculation strategy and ratio properties are copied onto the target.
 * GetTargetSerieId must run before GetCompleteSourceOrderCode, because it stores in dc the helper
 * that recognised the order code. GetCompleteSourceOrderCode keeps its rebuilt order code in
 * _origOrderCode. ConvertProjectItem then records in the caller's list whether the item was
 * converted or will be removed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using CommonServiceLocator;
using NLog;
using System.Runtime.CompilerServices;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Core;
using CYSADEX.Core.Model.OC;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services.UI;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.Resources;
using System.Collections;
using CYSADEX.Productgroup.GenericAdapter.Data;

using CYSADEX.Data.DataAccess;

using Tools.Interchange;

using CYSADEX.Core.Model.Positions;

using CYSADEX.Core.Converter;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Data.Product;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{   
    public partial class FireDampersToGenericConverter 
    {
        /// <summary>
        /// Forwards to the overload below with the target typed as GenericProductData.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, Core.Model.Positions.IProductData target, List<ConversionEvent> souvenirBag)
        {
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, target as GenericProductData, souvenirBag);
        }

        /// <summary>
        /// Writes the updated order code and the legacy values into the target, then adds at most
        /// one event to souvenirBag. On return, sourceOrdercode holds the target's order code text.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
        {            
            var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // Calculation stays off while the order code and technical properties are written, and
            // is switched back on only after RetrieveDataObject has finished.
            target.Business.SetCalculationState(CalculationState.NoCalculation);
            // isUpdated decides below between a Converted event and a Removed event.
            bool isUpdated = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (OrderCode)target.OrderCode, out string updatedOrdercode);
            this.RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
            target.Business.SetCalculationState(CalculationState.Calculation);
            // Both events carry this message, and nothing in this method assigns it again, so it
            // stays empty.
            var calculationErrorMessage = string.Empty;           

            // A Converted event is added only when the update succeeded, the converter is not in
            // multiple-version mode, and the order code text differs from OrigOrderCode. If the
            // text is unchanged, no event is added at all.
            if (isUpdated && !MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))                    
            {                
                souvenirBag.Add(new ConversionEvent()
                {
                    eventType = ConversionEventType.Converted,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = OrigOrderCode,
                    convertedOrdercode = target.OrderCode.CurrentPresentation,
                    message = calculationErrorMessage                    
                });
            }
            else if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
            {                
                // Removed event: the update failed but the text still differs. The original field
                // gets the incoming sourceOrdercode, and the converted field gets the translated
                // removal notice instead of an order code.
                souvenirBag.Add(new ConversionEvent()
                {
                    eventType = ConversionEventType.Removed,
                    id = item.Id,
                    title = ((IProductItem)item).Title,
                    originalOrdercode = sourceOrdercode,
                    convertedOrdercode = translationService.Translate("conversion not possible, position will be removed"),
                    message = calculationErrorMessage
                });
            }
            // Passed back through ref whichever branch ran, including when no event was added.
            sourceOrdercode = target.OrderCode.CurrentPresentation;
        }

        /// <summary>
        /// Rebuilds the full source order code. First the serie in the legacy XML is rewritten to
        /// the key from dc, and the document is loaded as DampersEUData. Unless that key is
        /// TAKE_ORIGINAL, every option of a freshly created order code for the key is then set from
        /// the matching legacy option.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            string serieAlias = string.Empty;            
            SyntaxParser syntaxParser = new SyntaxParser();
            OrderCode orderCode = null;
            
            // Relies on GetTargetSerieId having set dc first; otherwise dc is not set here.
            this.dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out serieAlias);

            // The serie element is overwritten inside sourceXmlDocument itself before the Load
            // below, so the caller's document carries the mapped key afterwards.
            var legacyOCElement = base.GetOCElement(sourceXmlDocument);
            if (legacyOCElement is XElement)
            {
                var legacyOCDetailElement = base.GetSubElementByName(legacyOCElement, "_State");
                if (legacyOCDetailElement is XElement)
                {
                    var legacySerieElement = base.GetSubElementByName(legacyOCDetailElement, "_Serie");
                    // TAKE_ORIGINAL leaves the serie already written in the document.
                    if (!serieAlias.Equals("TAKE_ORIGINAL"))
                    {
                        legacySerieElement.SetValue(serieAlias);
                    }
                }
            }

            DampersEUData origOCObj = null;

            // Any load failure is swallowed and leaves origOCObj null. The method then returns
            // null and stores null in _origOrderCode.
            try
            {
                origOCObj = projectService.Load<DampersEUData>(sourceXmlDocument);
            }
            catch (Exception)
            {
            }
            
            StringBuilder sb = new StringBuilder();
            if (origOCObj != null)
            {
                sb.Append(string.Format("{0}x", origOCObj.OrderCode.DisplaySerie));
                // Default result, which is used as it is when the key is TAKE_ORIGINAL.
                orderCode = origOCObj.NewOrdercode as OrderCode;

                if (!serieAlias.Equals("TAKE_ORIGINAL"))
                {
                    var origOC = origOCObj.NewOrdercode;
                    // A new order code for the mapped serie. Each of its parts and options is
                    // looked up by the same part and option keys in the legacy order code origOC.
                    orderCode = OCService.GetInstance().GetOrdercode(serieAlias) as OrderCode;
                    foreach (var part in orderCode.GetParts())
                    {
                        foreach (var option in part.GetOptions())
                        {
                            // The signature's GenConvPresentation is preferred. When it is
                            // DummySigGenConvPresentation, the plain Presentation is read instead
                            // and written as the signature value rather than as the current value.
                            var origPresentation = origOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.GenConvPresentation;
                            var newOption = orderCode.GetPart(part.Key).GetOption(option.Key);
                            if (origPresentation.Equals("DummySigGenConvPresentation"))
                            {
                                origPresentation = origOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation;                                
                                // Evaluated against the new order code, so the result can depend
                                // on options already set in earlier passes of this loop. The order
                                // of parts and options matters.
                                string evaluatedPresentation = syntaxParser.EvaluatePresentation(origPresentation, orderCode);
                                // DONOTHING leaves the new option as it was created.
                                if (!origPresentation.Equals("DONOTHING"))
                                {
                                    newOption.SetCurrentSignatureValue(evaluatedPresentation);
                                }
                            }
                            else
                            {
                                string evaluatedPresentation = syntaxParser.EvaluatePresentation(origPresentation, orderCode);
                                if (!origPresentation.Equals("DONOTHING"))
                                {
                                    // If the option already shows the evaluated value, SetCurrent
                                    // is skipped and the option's rules are forced, so they are
                                    // still applied without a change of value.
                                    if (newOption.CurrentPresentation == evaluatedPresentation)
                                    {
                                        (newOption as IOrderCodeOption as ISegmentView).ForceRules();
                                    }
                                    else
                                    {
                                        newOption.SetCurrent(evaluatedPresentation);
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // Null when loading failed.
            this._origOrderCode = orderCode;
            
            // The unmodified presentation of the rebuilt code, or null when no order code was
            // built.
            return orderCode?.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Asks the helpers in list order. The first one that recognises the order code supplies
        /// the serie key for the id lookup and is stored in dc. Returns -1 when no helper matches,
        /// and dc is then left unchanged.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            var serieId = -1;
            foreach (IConverterHelper converterHelper in this.ConverterHelpers)
            {
                if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out string targetSerie))
                {
                    serieId = GetSerieIdBySerie(targetSerie);
                    this.dc = converterHelper;
                    break;
                }
            }

            return serieId;
        }

        /// <summary>
        /// Collects generic-adapter series matched by a LIKE on the serie column, with the
        /// placeholder at the end, and maps each one to the version of its single valid order code.
        /// When the market-area mapping changes the alias, the last match of the original alias is
        /// added first. After that come the matches of the mapped alias, skipping any whose text
        /// ends in Gen.
        /// </summary>
        protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, string> allFound = new Dictionary<SerieLegacy, string>();
            var localSerieAlias = (string)serieAlias.Clone();
            var serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();         

            foreach (IConverterHelper converterHelper in this.ConverterHelpers)
            {
                // Every helper is asked with the unchanged serieAlias, and only the last helper's
                // answer is kept.
                localSerieAlias = converterHelper.GetSerieDueToMarketArea(serieAlias);
            }

            var andCondition1 = new AndCondition(new LikeCondition(SerieLegacy.Column.Serie, serieAlias, LikePlaceholder.End),
                                                new NotNullCondition(SerieLegacy.Column.PlugInName),
                                                new LikeCondition(SerieLegacy.Column.PlugInName, "GENERIC_ADAPTER"));

            var aliasSeries = serieRepository.Where(andCondition1);

            // For example, alias FK-EU with a DE country setting gives FK2-EU. The last FK-EU
            // generic serie is then added along with the FK2-EU series. An alias that the mapping
            // leaves unchanged skips this block.
            if (localSerieAlias != serieAlias && aliasSeries.Any())
            {
                try
                {
                    IOrderCodeRepository orderCodeRepository = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                    // A duplicate from SingleOrDefault is reported as a duplicated version.
                    var secondAndCondition = new AndCondition(new EqualCondition(OrderCodeLegacy.Column.SerieID, aliasSeries.Last().SerieID),
                                                      new EqualCondition(OrderCodeLegacy.Column.Valid, true));

                    // Null when the serie has no valid order code, in which case nothing is added.
                    var legacyOrdercodeh = orderCodeRepository.Where(secondAndCondition).SingleOrDefault();
                    if (legacyOrdercodeh != null)
                    {
                        allFound.Add(aliasSeries.Last(), legacyOrdercodeh.Version);
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception($"Duplicated Version of a serie alias {serieAlias}", ex);
                }
            }

            var andCondition = new AndCondition(new LikeCondition(SerieLegacy.Column.Serie, localSerieAlias, LikePlaceholder.End),
                                                new NotNullCondition(SerieLegacy.Column.PlugInName),
                                                new LikeCondition(SerieLegacy.Column.PlugInName, "GENERIC_ADAPTER"));

            var sourceSerie = serieRepository.Where(andCondition);

            foreach (var item in sourceSerie)
            {
                try
                {
                    IOrderCodeRepository orderCodeRepository = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                    var secondAndCondition = new AndCondition(new EqualCondition(OrderCodeLegacy.Column.SerieID, item.SerieID),
                                                      new EqualCondition(OrderCodeLegacy.Column.Valid, true));

                    var legacyOrdercodeh = orderCodeRepository.Where(secondAndCondition).SingleOrDefault();
                    // Series whose text ends in Gen are not returned, even when they have a valid
                    // order code.
                    if (legacyOrdercodeh != null && !item.SerieText.EndsWith("Gen"))
                    {
                        allFound.Add(item, legacyOrdercodeh.Version);
                    }
                }
                catch (Exception ex)
                {
                    // Any failure in this pass, not only a second valid order code, surfaces as a
                    // duplicated-version error for the mapped alias.
                    throw new Exception($"Duplicated Version of a serie alias {localSerieAlias}", ex);
                }
            }

            // Empty when no serie matches or none has a valid order code.
            return allFound;
        }

        #region extended conversion stuff.

        /// <summary>
        /// Copies values from the legacy XML into target's technical properties, which are looked
        /// up by fixed GUID keys. Quantity and volume flow are always copied. The calculation mode,
        /// cover-grille setting and serie alias then choose a strategy and ratio values. Any
        /// exception ends the copying silently, and values written before it stay in place.
        /// </summary>
        private void RetrieveDataObject(IDictionary<Guid, CYSADEX.Business.Product.Objects.ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            try
            {
                // dd is rebuilt on each call from the current metric.
                dd = new clsUnits(this.GetCurrentMetric());

                // Read as a double and cut to an int, so for example 3.0 becomes 3.
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "_Quantity");

                var volumeflow = this.GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");                
                SetTarget(volumeflow, clsUnits.eUnit.qm, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                var calculationMode = this.GetStringValue(sourceXmlDocument, "_CalculationMode");
                var covergrille = this.GetStringValue(sourceXmlDocument, "_coverGrilleInstEnd");
                // Only BY_VOLUMEFLOW and BY_UPSTREAM_VELOCITY go further. Within them, only none,
                // supply or extract select a branch; any other combination keeps just quantity and
                // volume flow.
                if (calculationMode.Equals("BY_VOLUMEFLOW"))
                {
                    if (covergrille.Equals("none"))
                    {
                        // The target order code's serie alias selects the strategy. An alias
                        // outside these lists keeps whatever strategy it had.
                        if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                        {
                            target.Business.StrategyId = Guid.Parse("2801ffdf-b0ea-471c-85b4-48fb1522b876"); // Volumeflow grille on setpoint_grille on
                            // With no cover grille, the FK series get ratio 1.0 in this property.
                            SetTarget(1.0, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        }
                        else if (new string[] { "EK-EU", "EK2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                        {
                            target.Business.StrategyId = Guid.Parse("3fb75db7-13d6-4b8c-8609-1d929137a6fc"); // Nominal VolumeFlow Grille Off
                        }
                        else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                        {
                            target.Business.StrategyId = Guid.Parse("3ed6bd50-16e7-4d24-bbff-5fd79c451661"); // FKR/S Input Volume with covergrille off
                        }
                    }
                    else if (covergrille.Equals("supply") || covergrille.Equals("extract"))
                    {
                        if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                        {
                            target.Business.Ordercode.GetPart("05").GetOption("01").SetCurrent("none");
                            target.Business.Ordercode.GetPart("05").GetOption("01").SetCurrent("A0");                            

                            // Supply writes 1 and extract writes 2 here, while the next property
                            // gets 2 and 3. For example, extract writes 2, then 3. The same 1 or 2
                            // is written again after this branch.
                            SetTarget(covergrille.Equals("supply") ? 1 : 2, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25")]);
                            target.Business.StrategyId = Guid.Parse("2801ffdf-b0ea-471c-85b4-48fb1522b876"); // Volumeflow grille on setpoint_grille on
                            SetTarget(covergrille.Equals("supply") ? 2 : 3, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        }
                        else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                        {
                            target.Business.StrategyId = Guid.Parse("63789648-efc5-4172-9427-7506964b9bd6"); // FKR/S Input Volume & coverGillRatio
                        }

                        // Runs for every serie alias in this branch, including aliases for which
                        // no strategy was set above.
                        SetTarget(covergrille.Equals("supply") ? 1 : 2, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25")]);
                    }
                }
                else if (calculationMode.Equals("BY_UPSTREAM_VELOCITY"))
                {
                    // Mirrors the volume-flow branch, but with its own strategy ids.
                    if (covergrille.Equals("none"))
                    {
                        if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                        {
                            target.Business.StrategyId = Guid.Parse("295f9792-3530-49e8-bf6a-4faae219daac"); // UMV on setpoint_grille on
                            SetTarget(1.0, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        }
                        else if (new string[] { "EK-EU", "EK2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                        {
                            target.Business.StrategyId = Guid.Parse("86e4fdf3-6731-4c3d-ab1d-c37fdccf2348"); // Upstream Volume Without Grille
                            // Only the EK series read _upstreamVelocity, and it is stored in
                            // metres per second.
                            var upstreamVelocity = this.GetDoubleValue(sourceXmlDocument, "_upstreamVelocity");
                            SetTarget(upstreamVelocity, clsUnits.eUnit.MeterPerSecond, targetProperties[Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0")]);
                        }
                        else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                        {
                            target.Business.StrategyId = Guid.Parse("93ffda14-7e97-48ef-887e-1634ed1ac9ac"); // FKR/S Upstream with covergrille off
                        }
                    }
                    else if (covergrille.Equals("supply") || covergrille.Equals("extract"))
                    {
                        if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                        {
                            // Same strategy as the FK case without a grille. Unlike the
                            // volume-flow branch, the order code option and the first ratio
                            // property are not set here, apart from the common write below.
                            target.Business.StrategyId = Guid.Parse("295f9792-3530-49e8-bf6a-4faae219daac");                            

                            SetTarget(covergrille.Equals("supply") ? 2 : 3, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        }
                        else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                        {
                            target.Business.StrategyId = Guid.Parse("e60f8386-cf87-4794-b5ec-e32f03c91479"); // FKR/S Coming speed & coreGrill Ratio
                        }
                        // Runs for every serie alias in this branch, whether or not a strategy was
                        // chosen.
                        SetTarget(covergrille.Equals("supply") ? 1 : 2, clsUnits.eUnit.Ratio, targetProperties[Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25")]);
                    }
                }
            }
            catch (Exception ex)
            {

            }
        }
    }
    #endregion extended conversion stuff.
}
