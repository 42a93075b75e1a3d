/*
 * Converts legacy fire damper project items into generic product data. FireDampersConverterHelper
 * maps order-code prefixes to serie names and picks a market-specific serie from the configured
 * country. FireDampersToGenericConverter registers that helper. GetTargetSerieId picks the first
 * helper that matches the source order code and stores it. GetCompleteSourceOrderCode then uses
 * that helper to rewrite the serie in the source XML and rebuild a legacy order code option by
 * option. TryGetSerieByAlias finds generic series with their active order-code versions, and
 * ConvertProjectItem fills the target from the XML and records an Info or Error conversion event.
 */
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.GenericProduct;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.Silencers.Data;
using SkiaSharp;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using Tools.Interchange;



namespace CYSADEX.Productgroup.GenericAdapter.Converter;

internal class FireDampersConverterHelper : IConverterHelper
{
    /// <summary>
    /// Returns false and an empty targetSerie when no prefix matches. A null orderCode throws on
    /// StartsWith. None of the five prefixes is a prefix of another, so at most one branch can
    /// match.
    /// </summary>
    public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
    {
        targetSerie = string.Empty;
        if (orderCode.StartsWith("FKRS-EU"))
        {
            targetSerie = "<2.3.6FKRS-EU";
        }
        else if (orderCode.StartsWith("FKR-EU"))
        {
            targetSerie = "<2.3.6FKR-EU";
        }
        else if (orderCode.StartsWith("FKS-EU"))
        {
            targetSerie = "<2.3.6FKS-EU";
        }
        else if (orderCode.StartsWith("FK-EU"))
        {
            targetSerie = "<2.3.6FK-EU";
        }
        else if (orderCode.StartsWith("EK-EU"))
        {
            targetSerie = "<2.3.6EK-EU";
        }
        return !string.IsNullOrEmpty(targetSerie);
    }
    /// <summary>
    /// Same prefix mapping as TryGetSerieNameBySerie except for FKS-EU, which maps here to
    /// "&lt;2.4.9FKS-EU". The result is what GetCompleteSourceOrderCode writes into the XML and
    /// loads as the target serie.
    /// </summary>
    public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
    {
        origSerie = string.Empty;

        if (sourceOrdercode.StartsWith("FKRS-EU"))
        {
            origSerie = "<2.3.6FKRS-EU";
        }
        else if (sourceOrdercode.StartsWith("FKR-EU"))
        {
            origSerie = "<2.3.6FKR-EU";
        }
        else if (sourceOrdercode.StartsWith("FKS-EU"))
        {
            origSerie = "<2.4.9FKS-EU";
        }
        else if (sourceOrdercode.StartsWith("FK-EU"))
        {
            origSerie = "<2.3.6FK-EU";
        }
        else if (sourceOrdercode.StartsWith("EK-EU"))
        {
            origSerie = "<2.3.6EK-EU";
        }

        return !string.IsNullOrEmpty(origSerie);
    }
    public string GetSerieName(IOrderCode orderCode)
    {
        return orderCode.SerieAlias;
    }
    /// <summary>
    /// The country comes from the unit settings on every call, so the result follows the current
    /// settings rather than the project data.
    /// </summary>
    public string GetSerieDueToMarketArea(string origSerie)
    {
        var countryISO2LetterCode = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>()
            .CountryObject.Iso2LetterCode;
        // serieName starts as the input, so series matching neither branch, such as "FKR-EU" or
        // "FKRS-EU", come back unchanged.
        var serieName = (string)origSerie.Clone();
        // Example: origSerie "FK-EU" with country "AT" gives "FK2-EU", and with "FR" gives
        // "FKA2-EU". The country check is an exact, case-sensitive match against the five codes.
        if (origSerie.StartsWith("FKS") || origSerie.StartsWith("FK-EU"))
        {
            if (new string[] { "DE", "AT", "CH", "NL", "GB"}.Contains(countryISO2LetterCode))
            {
                serieName = "FK2-EU";
            }
            else
            {
                serieName = "FKA2-EU";
            }
        }
        else if (origSerie.StartsWith("EK-EU"))
        {
            // Every EK-EU serie maps to EK2-EU regardless of country.
            serieName = "EK2-EU";
        }
        return serieName;
    }
}
public class FireDampersToGenericConverter : LegacyToGenericConverterBase
{
    public FireDampersToGenericConverter() : base()
    {
        // GetTargetSerieId and TryGetSerieByAlias both iterate ConverterHelpers, so a helper added
        // here takes part in serie lookup and in the market-area mapping.
        ConverterHelpers.Add(new FireDampersConverterHelper());
    }
    protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
    {
        // Narrows the target by cast. A target that is not GenericProductData throws
        // InvalidCastException here.
        ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
    }

    protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
    {
        var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
        // Loading is set before the order code and properties are written, and Ready is set only
        // after both steps.
        target.Business.SetCalculationState(CalculationState.Loading);
        var isUpdated = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (OrderCode)target.OrderCode, out var targetOrdercode);
        // Must follow UpdateTargetOrdercode, because the strategy choice in RetrieveDataObject
        // reads the SerieAlias of the target's updated order code.
        RetrieveDataObject(target.Business.TechnicalPropertiesByIdDict, sourceXmlDocument, ref target);
        target.Business.SetCalculationState(CalculationState.Ready);
        var message = string.Empty;

        // An Info event is recorded when the order code was updated and its presentation differs
        // from OrigOrderCode. When it was not updated but still differs, an Error event says the
        // position will be removed. Multi-version conversion or an unchanged presentation records
        // nothing, and message is always empty here.
        if (isUpdated && (!MultipleVersionConversion) && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
        {
            souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
            {
                eventType = AbstractProjectItemConverter.ConversionEventType.Info,
                id = item.Id,
                title = ((IProductItem)item).Title,
                originalOrdercode = OrigOrderCode,
                convertedOrdercode = target.OrderCode.CurrentPresentation,
                message = message
            });
        }
        else if ((!MultipleVersionConversion) && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
        {
            souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent()
            {
                eventType = AbstractProjectItemConverter.ConversionEventType.Error,
                id = item.Id,
                title = ((IProductItem)item).Title,
                originalOrdercode = sourceOrdercode,
                convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"),
                message = message
            });
        }
        // Written back through ref, so the caller sees the converted presentation in every case,
        // including the Error case.
        sourceOrdercode = target.OrderCode.CurrentPresentation;
    }
    /// <summary>
    /// Relies on the helper that GetTargetSerieId stored, so that lookup must have matched first.
    /// The result is the unmodified presentation of an order code rebuilt for the mapped serie, or
    /// null if the legacy data could not be loaded.
    /// </summary>
    protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
    {
        var projectService = ServiceLocator.Current.GetInstance<Core.Services.IProjectService>();

        var targetSerie = string.Empty;
        SyntaxParser parser = new SyntaxParser();
        OrderCode origOrderCode = null;
        // The boolean result is ignored, so targetSerie stays empty when no prefix matches.
        dc.TryGetOrigSerieBySerie(sourceProductItemOrderCode, out targetSerie);

        var State = GetOCElement(sourceXmlDocument);
        if (State != null)
        {
            var _State = GetSubElementByName(State, "_State");
            if (_State != null)
            {
                var _Serie = GetSubElementByName(_State, "_Serie");
                if (!targetSerie.Equals("TAKE_ORIGINAL"))
                {
                    // The serie is replaced inside the State/_State/_Serie element before the Load
                    // call below, so the loaded data reflects the mapped serie.
                    _Serie.SetValue(targetSerie);
                }
            }
        }

        DampersEUData origData = null;
        // Any load failure leaves origData null, which skips the rebuild and makes the method
        // return null.
        try
        {
            origData = projectService.Load<DampersEUData>(sourceXmlDocument);
        }
        catch (Exception)
        {

        }

        var orderCode = new StringBuilder();
        if (origData != null)
        {
            orderCode.Append($"{origData.OrderCode.DisplaySerie}x");

            if (!targetSerie.Equals("TAKE_ORIGINAL"))
            {
                var origOC = origData.NewOrdercode;
                // A fresh order code for the mapped serie. Each of its part/option pairs is then
                // filled from the option with the same keys in the loaded data's NewOrdercode.
                origOrderCode = (OrderCode)OCService.GetInstance().GetOrdercode(targetSerie, true);

                foreach (var part in origOrderCode.GetParts())
                {
                    foreach (var option in part.GetOptions())
                    {
                        var origPresentation = origOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.GenConvPresentation;
                        var origOption = origOrderCode.GetPart(part.Key).GetOption(option.Key);

                        // "DummySigGenConvPresentation" means the signature has no
                        // conversion-specific presentation, so its regular Presentation is
                        // evaluated and set as the signature value instead.
                        if (origPresentation.Equals("DummySigGenConvPresentation"))
                        {
                            origPresentation = origOC.GetPart(part.Key).GetOption(option.Key).CurrentSignature.Presentation;
                            // Evaluation runs against origOrderCode while it is being filled, so
                            // expressions see options already set in earlier iterations.
                            var presentation = parser.EvaluatePresentation(origPresentation, origOrderCode);
                            // The check uses the raw presentation, so a "DONOTHING" source leaves
                            // the option at its default even though it was evaluated.
                            if (!origPresentation.Equals("DONOTHING"))
                            {
                                origOption.SetCurrentSignatureValue(presentation, true);
                            }
                        }
                        else
                        {
                            var presentation = parser.EvaluatePresentation(origPresentation, origOrderCode);
                            if (!origPresentation.Equals("DONOTHING"))
                            {
                                // When the option already shows the evaluated value, SetCurrent is
                                // skipped and ForceRules re-applies the option's rules.
                                if (origOption.CurrentPresentation == presentation)
                                {
                                    (origOption as ISegmentView).ForceRules(true);
                                }
                                else
                                {
                                    origOption.SetCurrent(presentation);
                                }
                            }
                        }
                    }
                }
            }
        }
        // Kept in the _origOrderCode field, so the converter keeps the rebuilt order code after
        // this method returns.
        _origOrderCode = origOrderCode;

        return origOrderCode?.CurrentPresentationUnmodified;
    }

    /// <summary>
    /// Returns -1 when no helper matches. Only the first matching helper is used and stored for
    /// later calls.
    /// </summary>
    protected override int GetTargetSerieId(string sourceOrdercode)
    {
        var serieId = -1;

        foreach (var converterHelper in ConverterHelpers)
        {
            if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out var serieName))
            {
                serieId = GetSerieIdBySerie(serieName);
                dc = converterHelper;
                break;
            }

        }
        return serieId;
    }
    /// <summary>
    /// Maps each matching generic-adapter serie to the Version of its single active order code.
    /// </summary>
    protected override Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
    {
        Dictionary<SerieLegacy, string> serieDictionary = new Dictionary<SerieLegacy, string>();
        var countryAlias = (string)serieAlias.Clone(); ;
        // Each helper's result overwrites countryAlias, so with several helpers the last one
        // decides the market-area alias.
        foreach (var converter in ConverterHelpers)
        {
          countryAlias = converter.GetSerieDueToMarketArea(serieAlias);
        }

        var serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
        // Matches series by the alias as given, restricted to the GENERIC_ADAPTER serie type and
        // the new data structure.
        var whereCondition = new AndCondition(new IWhereCondition[]
        {
            new LikeCondition(SerieLegacy.Column.Serie, serieAlias),
            new NotNullCondition(SerieLegacy.Column.SerieType),
            new LikeCondition(SerieLegacy.Column.SerieType, "GENERIC_ADAPTER" ),
            new EqualCondition(SerieLegacy.Column.OldDataStructure, false)
        } );

        var series = serieRepository.Where(whereCondition);

        // Runs only when the market area changed the alias. Example: "FK-EU" in "DE" becomes
        // "FK2-EU", so the last "FK-EU" serie is added first with its active version.
        if (countryAlias != serieAlias)
        {
            try
            {
                var orderCodeRepository = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                var whereConditionOC = new AndCondition(new IWhereCondition[]
                {
                        new EqualCondition(OrderCodeLegacy.Column.SerieID, series.Last().SerieID),
                        new EqualCondition(OrderCodeLegacy.Column.Active, true )
                });
                // SingleOrDefault throws when a serie has more than one active order code. Any
                // exception in this block, including Last() on an empty series result, is rethrown
                // with the duplicated-version message.
                var matchingOC = orderCodeRepository.Where(whereConditionOC).SingleOrDefault();
                if (matchingOC != null)
                {
                    serieDictionary.Add(series.Last(), matchingOC.Version);
                }
            }
            catch (Exception)
            {

                throw new Exception($"Duplicated Version of a serie alias {serieAlias}");
            }
        }

        // Second query for the market-area alias. When no remapping happened it repeats the first
        // query, and nothing has been added before it.
        whereCondition = new AndCondition(new IWhereCondition[]
        {
            new LikeCondition(SerieLegacy.Column.Serie, countryAlias),
            new NotNullCondition(SerieLegacy.Column.SerieType),
            new LikeCondition(SerieLegacy.Column.SerieType, "GENERIC_ADAPTER" ),
            new EqualCondition(SerieLegacy.Column.OldDataStructure, false)
        });

        foreach (var serie in serieRepository.Where(whereCondition))
        {
            try
            {
                var orderCodeRepository = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                var whereConditionOC = new AndCondition(new IWhereCondition[]
                {
                        new EqualCondition(OrderCodeLegacy.Column.SerieID, serie.SerieID),
                        new EqualCondition(OrderCodeLegacy.Column.Active, true )
                });
                var matchingOC = orderCodeRepository.Where(whereConditionOC).SingleOrDefault();
                if (matchingOC != null)
                {
                    // Series whose SerieText ends in "Gen" are left out even when they have an
                    // active order code.
                    if (!serie.SerieText.EndsWith("Gen"))
                    {
                        // Adding a serie already added in the block above throws
                        // ArgumentException, which the catch turns into the duplicated-version
                        // exception.
                        serieDictionary.Add(serie, matchingOC.Version);
                    }
                }
            }
            catch (Exception)
            {

                throw new Exception($"Duplicated Version of a serie alias {countryAlias}");
            }
            ;
        }


        return serieDictionary;

    }

 

    private void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
    {
        // Any exception, for example a missing property GUID key, ends the remaining steps
        // silently. Values and strategy already set on the target stay as they are.
        try
        {
            dd = new clsUnits(GetCurrentMetric());
            // The cast truncates, so a stored quantity of 2.9 becomes 2.
            target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "_Quantity");
            var valueXMLPath = new string[] { "_Volumeflow", "_Value" };
            var valueXMLPath2 = new string[] { "_CalculationMode" };
            var valueXMLPath3 = new string[] { "_coverGrilleInstEnd" };

            var volumeFlow = GetDoubleValue(sourceXmlDocument, valueXMLPath);
            // The legacy volume flow is written in cubic meters per hour into the target property
            // with that fixed key.
            SetTarget(volumeFlow, clsUnits.eUnit.cubicmeter_per_hour, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

            var calculationMode = GetStringValue(sourceXmlDocument, valueXMLPath2);
            var drivenLocation = GetStringValue(sourceXmlDocument, valueXMLPath3);
            // The strategy is chosen by calculation mode, then by the "_coverGrilleInstEnd" value
            // (none, supply or extract), then by serie alias. An alias in no list leaves
            // StrategyId unchanged. Other mode or end values set nothing beyond quantity and
            // volume flow.
            if (calculationMode.Equals("BY_VOLUMEFLOW"))
            {
                if (drivenLocation.Equals("none"))
                {
                    if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                    {
                        target.Business.StrategyId = Guid.Parse("2801ffdf-b0ea-471c-85b4-48fb1522b876");

                        // In the no-grille case the FK family gets the value 1 for this meter
                        // property. The EK and FKR families set only a strategy.
                        SetTarget(1, clsUnits.eUnit.meter, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);

                    }
                    else if (new string[] { "EK-EU", "EK2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                    {
                        target.Business.StrategyId = Guid.Parse("3fb75db7-13d6-4b8c-8609-1d929137a6fc");
                    }
                    else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                    {
                        target.Business.StrategyId = Guid.Parse("3ed6bd50-16e7-4d24-bbff-5fd79c451661");
                    }
                }
                else if (drivenLocation.Equals("supply") || drivenLocation.Equals("extract"))
                {
                    if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                    {
                        //its needed to reset the both parts of a divided FKAZ-EU-600x500 
                        target.Business.Ordercode.GetPart("05").GetOption("01").SetCurrent("none");
                        target.Business.Ordercode.GetPart("05").GetOption("01").SetCurrent("A0");

                        // Supply gives 1 and extract gives 2 for this property, while the property
                        // set below gives 2 and 3 for the same choice.
                        SetTarget(drivenLocation.Equals("supply") ? 1 : 2, clsUnits.eUnit.meter, targetProperties[Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25")]);

                        target.Business.StrategyId = Guid.Parse("2801ffdf-b0ea-471c-85b4-48fb1522b876");

                        SetTarget(drivenLocation.Equals("supply") ? 2 : 3, clsUnits.eUnit.meter, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);

                    }
                    else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                    {
                        target.Business.StrategyId = Guid.Parse("63789648-efc5-4172-9427-7506964b9bd6");
                    }

                    // Runs for every alias in this branch, including FKR-EU and FKRS-EU, so they
                    // also get 1 for supply or 2 for extract.
                    SetTarget(drivenLocation.Equals("supply")?1:2, clsUnits.eUnit.meter, targetProperties[Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25")]);

                }
            }
            else if (calculationMode.Equals("BY_UPSTREAM_VELOCITY"))
            {
                if (drivenLocation.Equals("none"))
                {
                    if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                    {
                        target.Business.StrategyId = Guid.Parse("295f9792-3530-49e8-bf6a-4faae219daac");

                        SetTarget(1, clsUnits.eUnit.meter, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);

                    }
                    else if (new string[] { "EK-EU", "EK2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                    {
                        // Only EK series in upstream-velocity mode read "_upstreamVelocity", and
                        // the value is written in meters per second.
                        target.Business.StrategyId = Guid.Parse("86e4fdf3-6731-4c3d-ab1d-c37fdccf2348");
                        var valueXMLPath4 = new string[] { "_upstreamVelocity" };
                        var upstreamVelocity = GetDoubleValue(sourceXmlDocument, valueXMLPath4);

                        SetTarget(upstreamVelocity, clsUnits.eUnit.meters_per_second, targetProperties[Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0")]);
                    }
                    else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                    {
                        target.Business.StrategyId = Guid.Parse("93ffda14-7e97-48ef-887e-1634ed1ac9ac");
                    }
                }
                else if (drivenLocation.Equals("supply") || drivenLocation.Equals("extract"))
                {
                    if (new string[] { "FK-EU", "FKS-EU", "FK2-EU", "FKA2-EU" }.Contains(target.Business.Ordercode.SerieAlias))
                    {
                            // Unlike the volume-flow branch, this branch leaves order-code part 05
                            // as it is before setting the strategy.
                            target.Business.StrategyId = Guid.Parse("295f9792-3530-49e8-bf6a-4faae219daac");

                        SetTarget(drivenLocation.Equals("supply") ? 2 : 3, clsUnits.eUnit.meter, targetProperties[Guid.Parse("3d55ef86-55e3-4c82-bc68-bf1ef71e5242")]);
                        
                    }
                    else if (target.Business.Ordercode.SerieAlias.Equals("FKR-EU") || target.Business.Ordercode.SerieAlias.Equals("FKRS-EU"))
                    {
                        target.Business.StrategyId = Guid.Parse("e60f8386-cf87-4794-b5ec-e32f03c91479");
                    }

                    // As in the volume-flow branch, this runs for any alias once the grille end is
                    // supply or extract.
                    SetTarget(drivenLocation.Equals("supply") ? 1 : 2, clsUnits.eUnit.meter, targetProperties[Guid.Parse("71fc26db-99e8-4d8e-ad45-7548e629aa25")]);
                }
            }

        }
        catch (Exception)
        {

        }

    }
}
