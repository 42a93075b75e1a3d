/*
 * Turns a legacy displacement-flow diffuser position into generic product data, rebuilding its
 * order code and copying its technical values. GetVersionNumberToUpgrade finds the legacy series
 * and the versions newer than the source's. GetCompleteSourceOrderCode rebuilds the order code by
 * matching pieces of the source code against the target code's option signatures, and stores the
 * result in _origOrderCode. CompleteAliasName reads that field later to derive the alias.
 * ConvertProjectItem updates the target order code, then RetrieveDataObject copies values read
 * from the source XML into technical properties. RetrieveDataObject creates _CurrentMetric, which
 * SetTarget uses for unit conversion, before its first SetTarget call. ConvertProjectItem finally
 * records an OrdercodeChanged or OrdercodeObsolete event in the caller's bag.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using System.Text.RegularExpressions;
    using System.Xml.Linq;
    using Business.Product;
    using Business.Product.Objects;
    using Core;
    using Core.Extensions;
    using Core.Model.IOC;
    using Core.Model.OC;
    using Core.Model.Positions;
    using Core.Model.Projects;
    using Core.ProductData.Services;
    using Core.Service;
    using Core.Services;
    using Core.Settings;
    using Core.Settings.Data;
    using CommonServiceLocator;
    using Data;
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Implementations;
    using CYSADEX.Data.Models;
    using NLog;
    using Tools.Interchange;

    /// <summary>
    /// Legacy-to-generic converter for displacement-flow diffusers. It relies on the base class for
    /// series lookup, order-code updating and XML value access.
    /// </summary>
    public class DisplacementFlowDiffusersToGenericConverter : LegacyToGenericConverterBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(DisplacementFlowDiffusersToGenericConverter).FullName);
        private static readonly string LogTypeName = "DisplacementFlowDiffusersToGenericConverter";
        /// <summary>
        /// Unit converter built from the active system-of-units shortcut. It stays null until
        /// RetrieveDataObject sets it, and SetTarget needs it.
        /// </summary>
        private clsUnits _CurrentMetric;

        public DisplacementFlowDiffusersToGenericConverter()
        {
            // GetTargetSerieId and GetOrigSerie ask the helpers in this list in order, and the
            // first helper that recognises the code decides.
            this.ConverterHelpers.Add(new DisplacementFlowDiffusersConverterHelper());
        }

        /// <summary>
        /// Asks each helper for a series name and resolves the first match to an id through
        /// GetSerieIdBySerie. Returns -1 when no helper recognises the order code.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            var targetSerieId = -1;
            string serieName;
            foreach (var converterHelper in this.ConverterHelpers)
            {
                if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out serieName))
                {
                    targetSerieId = this.GetSerieIdBySerie(serieName);
                    break;
                }
            }

            return targetSerieId;
        }

        /// <summary>
        /// Returns the first helper's match. Without one, it falls back to OrigSerie, but only when
        /// CurrentSerie is set. If both come up empty it throws NotSupportedException, so callers
        /// can expect a non-empty result.
        /// </summary>
        protected override string GetOrigSerie(string sourceOrdercode)
        {
            var origSerie = string.Empty;
            string serieName;
            foreach (var converterHelper in this.ConverterHelpers)
            {
                if (converterHelper.TryGetOrigSerieBySerie(sourceOrdercode, out serieName))
                {
                    origSerie = serieName;
                    break;
                }
            }

            // The guard checks CurrentSerie, yet the value taken is OrigSerie; both come from the
            // base class.
            if (origSerie == string.Empty && !string.IsNullOrEmpty(this.CurrentSerie))
            {
                origSerie = this.OrigSerie;
            }

            if (origSerie == string.Empty)
            {
                throw new NotSupportedException();
            }

            return origSerie;
        }

        /// <summary>
        /// Narrows the target to GenericProductData by casting; any other IProductData type throws
        /// InvalidCastException here.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, CYSADEX.Core.Model.Positions.IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            this.ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (Data.GenericProductData)target, souvenirBag);
        }

        /// <summary>
        /// Updates the target order code, copies the XML values, and then reports through
        /// souvenirBag whether the order code changed or can no longer be converted.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, Data.GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
        {
            var translate = CommonServiceLocator.ServiceLocator.Current.GetInstance<ITranslatingService>();
            var projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance<IProjectService>();

            // ConversionStart and ConversionFinished bracket the whole conversion;
            // RetrieveDataObject sets the same pair again around its own work.
            target.Business.SetCalculationState(CalculationState.ConversionStart);

            projectService.GetDataById<IData>(item.Id);
            string convertedOrdercode;
            // The success flag decides, together with the comparison below, which event type gets
            // recorded.
            var success = this.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (OrderCode)target.OrderCode, out convertedOrdercode);

            this.RetrieveDataObject(target.Business, sourceXmlDocument, ref target);

            target.Business.SetCalculationState(CalculationState.ConversionFinished);
            var message = string.Empty;

            // OrdercodeChanged is recorded only when the update succeeded, no multi-version
            // conversion is running, and the presentation differs from OrigOrderCode. An identical
            // code, or a multi-version run, records no event at all.
            if (success && !this.MultipleVersionConversion && !string.Equals(this.OrigOrderCode, target.OrderCode.CurrentPresentation))
            {
                souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent { eventType = AbstractProjectItemConverter.ConversionEventType.OrdercodeChanged, id = item.Id, title = ((ProductItem)item).Title, originalOrdercode = this.OrigOrderCode, convertedOrdercode = target.OrderCode.CurrentPresentation, message = message });
            }
            else
            {
                // This branch is reached when the update failed, or when it succeeded but no event
                // applied above. Only the first of these can add OrdercodeObsolete, because the
                // same two conditions are checked again.
                if (!this.MultipleVersionConversion && !string.Equals(this.OrigOrderCode, target.OrderCode.CurrentPresentation))
                {
                    // This event reports the incoming sourceOrdercode rather than OrigOrderCode,
                    // and puts a translated notice where the converted code would go.
                    souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent { eventType = AbstractProjectItemConverter.ConversionEventType.OrdercodeObsolete, id = item.Id, title = ((ProductItem)item).Title, originalOrdercode = sourceOrdercode, convertedOrdercode = translate.Translate("conversion not possible, position will be removed"), message = message });
                }
            }

            // Hands the final presentation back to the caller through the ref parameter.
            sourceOrdercode = target.OrderCode.CurrentPresentation;
        }

        /// <summary>
        /// Rebuilds a full target order code from a legacy one. It strips the series prefix and
        /// splits the rest into parts. For each relevant (part, option) pair it finds the first
        /// signature that matches the front of that part, sets the option, and cuts the matched
        /// text off the part. Options with no match take their default signature.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START {2}", LogTypeName, methodName, sourceProductItemOrderCode);
            // Keeps the untouched input, because sourceProductItemOrderCode is overwritten further
            // down while the full code is still needed for the alias.
            var origOrderCodeString = sourceProductItemOrderCode.Clone();

            IOrderCode newOc;

            var mapPart = this.GetOrigSerie(sourceProductItemOrderCode);

            // This mapping value is passed straight back, and no order code is built.
            if (mapPart == "TAKE_ORIGINAL")
            {
                return "TAKE_ORIGINAL";
            }

            // Starts from a fresh order code of the mapped series; its options are set step by
            // step below.
            newOc = OCService.GetInstance().GetOrdercode(mapPart, true);
            OrderCode targetOrderCode = (OrderCode)newOc;

            // Alle Prefix-Zeichen m√ºssen entfernt werden
            sourceProductItemOrderCode = this.RemoveSerieNameFromOC(sourceProductItemOrderCode, newOc);
            // Example: "QL-WE-EO-300/..." loses its prefix "QL-WE-" and becomes "EO-300/...",
            // which is then split on OrigOCSeparator.
            var parts = new List<string>(sourceProductItemOrderCode.Split(this.OrigOCSeparator));

            var found = false;
            var partIndex = -1;
            var parser = new SyntaxParser();
            // With trimEnd true this yields "QL-WE" for the example input. Its second token, "WE",
            // becomes option 01 of part 01, and the whole string picks the list of relevant
            // options.
            var inputOCTokenized = this.CompleteAliasName((string)origOrderCodeString, targetOrderCode, true);

            targetOrderCode.GetPart("01").GetOption("01").SetCurrent(inputOCTokenized.Split('-')[1]);
            // The connection is the first hyphen token of the first part, "EO" in the example, and
            // it adds connection-specific options.
            var connectionPart = parts[0].Split('-')[0];

            // The order of references matters. Each match removes text from the front of its part,
            // so later options of the same part only see what remains.
            foreach (var optionReference in GetPossibleRelevantOptonReferences(inputOCTokenized, connectionPart, targetOrderCode))
            {
                var targetPart = optionReference.PartKey;

                // Part Index is treated as one-based, so subtracting one gives its position in the
                // parts list.
                partIndex = newOc.GetPart(targetPart).Index - 1;

                var targetOptionKey = string.Empty;
                targetOptionKey = optionReference.OptionKey;
                var targetOption = newOc.GetPart(targetPart).GetOption(targetOptionKey);
                found = false;

                Log.Debug("     targetPart {0},  targetOption:  {1}", targetPart, targetOption);

                // Signatures are tried in order, and the first one that matches ends this loop.
                foreach (var signatur in targetOption.GetSignatures())
                {
                    targetOptionKey = targetOption.Key;
                    var postCharacter = ((SegmentView)targetOption).PostCharacter;
                    var partParts = new List<string>();

                    Log.Debug("         Signature: {0}", signatur.Presentation);

                    // If the source has fewer parts than the target expects, partParts stays empty
                    // and no signature matches below.
                    if (partIndex < parts.Count)
                    {
                        if (!string.IsNullOrEmpty(postCharacter))
                        {
                            // For part 02, hyphens become "x" before splitting. This replacement
                            // is written back into parts, so every later option of that part sees
                            // the "x" form.
                            if (targetPart.Equals("02"))
                            {
                                parts[partIndex] = parts[partIndex].Replace("-", "x");
                            }

                            // Splits only on the first character of PostCharacter.
                            foreach (var p in parts[partIndex].Split(new[] { postCharacter[0] }))
                            {
                                partParts.Add(p);
                            }
                        }
                        else
                        {
                            partParts.Add(parts[partIndex]);
                        }
                    }

                    // Exact match. Example: part "300x200", signature key "300" and PostCharacter
                    // "x" give incoming "300x", which leaves "200" for the next option. If the
                    // part is only "300", it is shorter than "300x", so just "300" is removed and
                    // the part becomes empty.
                    if (partParts.Count > 0 && partParts[0].Equals(signatur.SignaturKey))
                    {
                        var evaluatedSignaturKey = parser.EvaluatePresentation(signatur.Presentation, targetOrderCode);
                        targetOrderCode.GetPart(targetPart).GetOption(targetOptionKey).SetCurrent(evaluatedSignaturKey);

                        // The separator is consumed together with the key, so the next option's
                        // text starts directly.
                        var incomingSignatur = string.Format("{0}{1}", signatur.SignaturKey, postCharacter);
                        if (parts[partIndex].Length < incomingSignatur.Length)
                        {
                            incomingSignatur = signatur.SignaturKey;
                        }

                        parts[partIndex] = parts[partIndex].Substring(incomingSignatur.Length, parts[partIndex].Length - incomingSignatur.Length);
                        
                        found = true;
                        Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signatur.Presentation, targetPart, targetOptionKey);
                        Log.Debug("     TargetOC is now: {0}", targetOrderCode.CurrentPresentation);
                    }
                    else if (partParts.Count > 0 && signatur.SignaturKey.StartsWith("Regex:"))
                    {
                        var regex = new Regex(signatur.SignaturKey.Replace("Regex:", string.Empty), RegexOptions.None);
                        var matches = regex.Matches(partParts[0]);

                        if (matches.Count > 0)
                        {
                            // Three outcomes. If the presentation equals the key, the raw matched
                            // text is stored. If it differs, the evaluated presentation is stored.
                            // If it is null, an empty value is stored and no text is removed from
                            // the part.
                            if (signatur.Presentation != null)
                            {
                                if (signatur.Presentation.Equals(signatur.SignaturKey))
                                {
                                    targetOrderCode.GetPart(targetPart).GetOption(targetOptionKey).SetCurrentSignatureValue(matches[0].Value, true);

                                    var incomingSignatur = string.Format("{0}{1}", matches[0].Value, postCharacter);
                                    if (parts[partIndex].Length < incomingSignatur.Length)
                                    {
                                        incomingSignatur = matches[0].Value;
                                    }

                                    // Removes as many leading characters as the first match, plus
                                    // PostCharacter when the part is long enough to hold both.
                                    parts[partIndex] = parts[partIndex].Substring(incomingSignatur.Length, parts[partIndex].Length - incomingSignatur.Length);

                                    Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", matches[0].Value, targetPart, targetOptionKey);
                                    Log.Debug("     TargetOC is now: {0}", targetOrderCode.CurrentPresentation);
                                }
                                else
                                {
                                    var presentationValue = parser.EvaluatePresentation(signatur.Presentation, targetOrderCode);
                                    targetOrderCode.GetPart(targetPart).GetOption(targetOptionKey).SetCurrentSignatureValue(presentationValue, true);

                                    var incomingSignatur = string.Format("{0}{1}", matches[0].Value, postCharacter);
                                    if (parts[partIndex].Length < incomingSignatur.Length)
                                    {
                                        incomingSignatur = matches[0].Value;
                                    }

                                    parts[partIndex] = parts[partIndex].Substring(incomingSignatur.Length, parts[partIndex].Length - incomingSignatur.Length);
                                    Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signatur.Presentation, targetPart, targetOptionKey);
                                    Log.Debug("     TargetOC is now: {0}", targetOrderCode.CurrentPresentation);
                                }
                            }
                            else
                            {
                                targetOrderCode.GetPart(targetPart).GetOption(targetOptionKey).SetCurrentSignatureValue(string.Empty, true);
                                Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signatur.Presentation, targetPart, targetOptionKey);
                                Log.Debug("     TargetOC is now: {0}", targetOrderCode.CurrentPresentation);
                            }

                            // The regex branch leaves the signature loop right here, while the
                            // exact-match branch leaves through the found check below.
                            found = true;
                            break;
                        }
                    }

                    if (found)
                    {
                        break;
                    }
                }

                // No signature matched this option, so it is reset to its default signature key,
                // and the part text stays as it was.
                if (!found)
                {
                    var sig = targetOption.GetSignatures().DefaultSignature;

                    targetOrderCode.GetPart(targetPart).GetOption(targetOptionKey).SetCurrent(sig.SignaturKey);
                }

                Log.Debug("     {0}.{1} successfull.  Target OC is :  {2} ", LogTypeName, methodName, targetOrderCode.CurrentPresentationUnmodified);
            }

            Log.Debug("     _origOrderCode set to : {0}", targetOrderCode.CurrentPresentation);
            // Stored for later use, when CompleteAliasName reads its SerieAlias while the upgrade
            // versions are gathered.
            this._origOrderCode = targetOrderCode;
            Log.Debug("  {0}.{1}: FINISH", LogTypeName, methodName);
            // Returns CurrentPresentationUnmodified, while the stored object also keeps the
            // modified presentation.
            return targetOrderCode.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Finds the legacy series entries for the source alias and returns, in ascending order,
        /// the versions newer than the source's. It also sets CurrentSerie to the entry whose
        /// version equals the source's. When no SerieAlias is set, the source version is taken to
        /// be 1.0.0.
        /// </summary>
        protected override IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
        {
            var methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("  {0}.{1}: START", LogTypeName, methodName);

            var ocVersion = "1.0.0";
            IEnumerable<string> newerVersions = new string[] { };

            // With no alias, mapPart is matched against SerieText with the placeholder at the end.
            // Only rows with a non-null alias count, and exactly one row must match, because
            // Single throws otherwise.
            if (string.IsNullOrEmpty(this.SerieAlias))
            {
                var mapPart = this.GetOrigSerie(sourceProductItem.OrderCode);
                var serieRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISerieRepository>();
                var wc = new AndCondition(
                                        new LikeCondition(SerieLegacy.Column.SerieText, mapPart, LikePlaceholder.End),
                                        new NotNullCondition(SerieLegacy.Column.SerieAlias));
                var aliasName = serieRepository.Where(wc).Select(s => s.SerieAlias).Single();

                // start: adjust alias for DifFlow
                aliasName = this.CompleteAliasName(sourceProductItem.OrderCode, this._origOrderCode, true);

                versionsToUpgrade = this.TryGetSerieByAlias(aliasName);

                // Adds the general "QL-xx" entry to the alias-specific ones. Dictionary.Add throws
                // if that key is already present.
                var generalVersion = this.TryGetSerieByAlias("QL-xx").FirstOrDefault();
                versionsToUpgrade.Add(generalVersion.Key, generalVersion.Value);

                // ende: adjust alias for DifFlow
            }
            else
            {
                // With an alias, the source version is read from the XML document rather than
                // assumed.
                ocVersion = this.GetOcVersion(sourceXmlDocument);

                versionsToUpgrade = this.TryGetSerieByAlias(this.SerieAlias);
            }

            // Versions are compared as System.Version, so "1.0" and "1.0.0" count as different.
            // Exactly one entry must equal the source version, or Single throws.
            this.CurrentSerie = versionsToUpgrade.Where(vers => Version.Parse(vers.Value) == Version.Parse(ocVersion)).Select(x => x.Key.SerieText).Single();

            if (versionsToUpgrade.Count > 0)
            {
                // Example: with entries 1.0.0, 1.1.0 and 2.0.0 and a source at 1.0.0, the result
                // is "1.1.0" then "2.0.0". The query is lazy, so it runs again each time the
                // returned sequence is enumerated.
                newerVersions = versionsToUpgrade.OrderBy(vers => Version.Parse(vers.Value)).Where(vers => Version.Parse(vers.Value) > Version.Parse(ocVersion)).Select(vers => vers.Value);
                foreach (var result in newerVersions)
                {
                    // The console echo happens only when writeOutputData is set; the debug log
                    // line is always written.
                    if (this.writeOutputData)
                    {
                        Console.Write("GetVersionNumberToUpgrade result: " + result + "\n");
                    }

                    Log.Debug(" GetVersionNumberToUpgrade result: {0} ", result);
                }
            }

            Log.Debug("  {0}.{1}: FINISH", LogTypeName, methodName);
            return newerVersions;
        }

        /// <summary>
        /// Reads all candidate values from the XML first, then lets the m_Strategy text choose the
        /// StrategyId and which values go into which technical properties. A strategy text that
        /// matches no case leaves StrategyId and the properties unchanged.
        /// </summary>
        protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref Data.GenericProductData target)
        {
            target.Business.SetCalculationState(CalculationState.ConversionStart);

            try
            {
                // Must come before any SetTarget call, since SetTarget converts every value
                // through this object.
                this._CurrentMetric = new clsUnits(this.GetCurrentMetric());

                // The double is cast to int, which truncates toward zero, so 2.9 becomes 2.
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "_Quantity");

                var strategy = this.GetStringValue(sourceXmlDocument, "m_Strategy");
                var supplyFlowTemp = this.GetDoubleValue(sourceXmlDocument, "m_tZL", "_Value");
                var roomTemp = this.GetDoubleValue(sourceXmlDocument, "m_tR", "_Value");
                var exhaustTemp = this.GetDoubleValue(sourceXmlDocument, "m_tAL", "_Value");
                var specificVolumeFlowRoom = this.GetDoubleValue(sourceXmlDocument, "m_VolumeflowRoom", "_Value");
                var quantityCalculation = (int)this.GetDoubleValue(sourceXmlDocument, "_QuantityForCalculation");
                var useSideBySide = this.GetBooleanValue(sourceXmlDocument, "m_SideBySideCalculation");
                var roomSide1 = this.GetDoubleValue(sourceXmlDocument, "m_RoomSide1", "_Value");
                var roomSide2 = this.GetDoubleValue(sourceXmlDocument, "m_RoomSide2", "_Value");
                var roomHeight = this.GetDoubleValue(sourceXmlDocument, "m_RoomHeight", "_Value");
                var cooldowning = this.GetDoubleValue(sourceXmlDocument, "m_tRtB", "_Value");

                // Each case looks up properties by fixed GUID keys. A missing key throws
                // KeyNotFoundException, which the catch below absorbs, so values set before it
                // stay in place.
                switch (strategy)
                {
                    // Product strategy: the absolute volume flow in m3/h plus the supply and room
                    // temperatures.
                    case "Product":
                        target.Business.StrategyId = new System.Guid("3b9abd45-e243-4096-bf19-dde80b0c3401");
                        var product_volumeFlow = this.GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
                        this.SetTarget(product_volumeFlow, clsUnits.eUnit.DE_m3h, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                        this.SetTarget(supplyFlowTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                        this.SetTarget(roomTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);

                        break;
                    // Strategy1 uses the room-specific volume flow, the calculation quantity, both
                    // temperatures and the three room dimensions.
                    case "Strategy1":
                        target.Business.StrategyId = new System.Guid("2f83e430-f461-4f6e-ba19-d0a5e1bdcbeb");
                        this.SetTarget(specificVolumeFlowRoom, clsUnits.eUnit.DE_m3h, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1")]);
                        this.SetTarget(quantityCalculation, clsUnits.eUnit.TECH_number, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);

                        this.SetTarget(supplyFlowTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                        this.SetTarget(roomTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);

                        this.SetTarget(roomSide1, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                        this.SetTarget(roomSide2, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                        this.SetTarget(roomHeight, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);
                        break;

                    // Strategy2 leaves out the room temperature and stores the m_tRtB value with
                    // its sign flipped, so 3 becomes -3.
                    case "Strategy2":
                        target.Business.StrategyId = new System.Guid("572fee6b-f9be-48f5-ac72-87fab2f08e37");
                        this.SetTarget(specificVolumeFlowRoom, clsUnits.eUnit.DE_m3h, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1")]);
                        this.SetTarget(quantityCalculation, clsUnits.eUnit.TECH_number, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);

                        this.SetTarget(supplyFlowTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);

                        this.SetTarget(roomSide1, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                        this.SetTarget(roomSide2, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                        this.SetTarget(roomHeight, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);

                        this.SetTarget(cooldowning * -1, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("754a3c78-c46f-44ac-8e52-5a29cdbbd891")]);

                        break;
                    // Strategy3 reads m_SpecificPower only in this case and stores it negated, in
                    // kW/m2.
                    case "Strategy3":
                        var specificPower = this.GetDoubleValue(sourceXmlDocument, "m_SpecificPower", "_Value");
                        target.Business.StrategyId = new System.Guid("e357735e-0c98-49d7-8680-fd9822124da5");

                        this.SetTarget(specificPower * -1, clsUnits.eUnit.DE_kW_m2, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("21ec0c68-6b5b-4605-b809-71693e536637")]);
                        this.SetTarget(quantityCalculation, clsUnits.eUnit.TECH_number, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);
                        this.SetTarget(supplyFlowTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                        this.SetTarget(roomTemp, clsUnits.eUnit.DE_Grad_Celsius, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);

                        this.SetTarget(roomSide1, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                        this.SetTarget(roomSide2, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                        this.SetTarget(roomHeight, clsUnits.eUnit.DE_m, targetProduct.TechnicalPropertiesByIdDict[System.Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);

                        break;
                }
            }
            catch (Exception e)
            {
            }

            // Runs even after an exception was caught above, so the state always ends as
            // ConversionFinished.
            target.Business.SetCalculationState(CalculationState.ConversionFinished);
        }

        /// <summary>
        /// Stores the value unchanged and takes the unit string from the parsed source unit, with
        /// no conversion to the active unit system.
        /// </summary>
        protected void SetTarget_(double sourceValue, string sourceUnit, CYSADEX.Business.Product.Objects.ITechnicalProperty targetProperty)
        {
            var castTarget = (Business.Product.Objects.TechnicalProperty)targetProperty;

            var sourceUnitObject = Business.Product.UnitsHelper.CreateUnitFromString(sourceUnit);
            castTarget.Unit = sourceUnitObject.UnitString();
            castTarget.Value = sourceValue;
        }

        /// <summary>
        /// Converts the source value from sourceUnit through _CurrentMetric and writes only Value;
        /// the property's unit is left as it is.
        /// </summary>
        public override void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, ITechnicalProperty targetProperty)
        {
            ((Business.Product.Objects.TechnicalProperty)targetProperty).Value = this._CurrentMetric.Value(sourceValue, sourceUnit);
        }

        /// <summary>
        /// Reads the system-of-units shortcut from the unsaved settings. If the service lookup or
        /// the read throws, it returns "DE_lps" instead.
        /// </summary>
        protected string GetCurrentMetric()
        {
            try
            {
                var settings = CommonServiceLocator.ServiceLocator.Current.GetInstance<ISettingsService>();
                return settings.GetUnsavedSettings<SettingsUnitsData>(null).SystemOfUnitsShortCut;
            }
            catch (Exception ex)
            {
            }

            return "DE_lps";
        }

        /// <summary>
        /// Removes the alias prefix with its trailing hyphen. For example, "QL-WE-EO-300" becomes
        /// "EO-300". String.Replace removes every occurrence of that prefix, not only the first
        /// one.
        /// </summary>
        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            var part01Option01Prechar = origOC.GetPart("01").GetOptions()[0].PreCharacter;

            var inputOCTokenized = string.Empty;

            inputOCTokenized = this.CompleteAliasName(sourceOrdercode, origOC, false);
            sourceOrdercode = sourceOrdercode.Replace(inputOCTokenized, string.Empty);

            return sourceOrdercode;
        }

        /// <summary>
        /// Builds the alias from the first two hyphen tokens before the first '/'. Example:
        /// "QL-WE-EO/..." gives "QL-WE", or "QL-WE-" when trimmEnd is false. This happens only for
        /// a "QL-xx" order code or a "QL-" source; otherwise the result is empty. The input needs
        /// at least two hyphen-separated tokens before '/'.
        /// </summary>
        private string CompleteAliasName(string sourceOrdercode, IOrderCode origOC, bool trimmEnd)
        {
            string inputOCTokenized;
            inputOCTokenized = string.Empty;
            if (origOC?.SerieAlias == "QL-xx" || sourceOrdercode.StartsWith("QL-"))
            {
                var divider = sourceOrdercode.Split(new char[] { '/' })[0].Split(new char[] { '-' });
                inputOCTokenized = string.Format("{0}-{1}{2}", divider[0], divider[1], trimmEnd ? "" : "-");
            }

            return inputOCTokenized;
        }

        /// <summary>
        /// Lists, in matching order, the (part, option) pairs that GetCompleteSourceOrderCode tries
        /// to fill for each alias. The connection token can add part 02 options. Every alias,
        /// including one with no case, ends with the same shared tail.
        /// </summary>
        private static List<OrderCodeOptionReference> GetPossibleRelevantOptonReferences(string identifier, string connection, OrderCode targetOrderCode)
        {
            var targetOptionReferences = new List<OrderCodeOptionReference>();

            switch (identifier)
            {
                case "QL-WE":
                case "QL-WH":
                case "QL-WV":
                case "QL-WS":
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "05"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "04"));

                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "03"));

                    // Example: connection "EO" adds options 04 and 05 of part 02, "RO" adds 06 and
                    // 07, and any other connection adds neither pair.
                    if (new[] { "EO", "EU" }.Contains(connection))
                    {
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "04"));
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "05"));
                    }
                    else if (new[] { "RO", "RU" }.Contains(connection))
                    {
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "06"));
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "07"));
                    }

                    break;
                case "QL-WF":

                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "04"));

                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "03"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "04"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "05"));
                    break;
                case "QL-WFM":
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "03"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "04"));

                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "03"));

                    if (new[] { "EO", "EU" }.Contains(connection))
                    {
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "04"));
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "05"));
                    }

                    break;

                case "QL-WQT":
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "05"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "03"));

                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "03"));

                    if (new[] { "RO" }.Contains(connection))
                    {
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "06"));
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "07"));
                    }

                    break;

                case "QL-WFT":
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));

                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "03"));

                    // For QL-WFT the connection must be exactly "E" to add options 04 and 05.
                    if (new[] { "E" }.Contains(connection))
                    {
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "04"));
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "05"));
                    }
                    else if (new[] { "RO", "RU" }.Contains(connection))
                    {
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "06"));
                        targetOptionReferences.Add(new OrderCodeOptionReference("02", "07"));
                    }

                    break;
                case "QL-WR":
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "05"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "04"));

                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "06"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "07"));

                    break;
                case "QL-BE":
                    targetOptionReferences.Add(new OrderCodeOptionReference("01", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "01"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "02"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "03"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "06"));
                    targetOptionReferences.Add(new OrderCodeOptionReference("02", "07"));
                    // For QL-BE this also changes the target order code, marking option 06 of part
                    // 01 and all of parts 03 and 04 as not relevant to generic conversion.
                    targetOrderCode.GetPart("01").GetOption("06").SetGenConvRelevant(false);
                    targetOrderCode.GetPart("03").SetGenConvRelevant(false);
                    targetOrderCode.GetPart("04").SetGenConvRelevant(false);

                    break;

                default:
                    break;
            }

            // Added for every identifier, after the alias-specific pairs.
            targetOptionReferences.Add(new OrderCodeOptionReference("03", "01"));
            targetOptionReferences.Add(new OrderCodeOptionReference("04", "01"));
            targetOptionReferences.Add(new OrderCodeOptionReference("05", "01"));
            targetOptionReferences.Add(new OrderCodeOptionReference("05", "02"));

            targetOptionReferences.Add(new OrderCodeOptionReference("06", "01"));

            return targetOptionReferences;
        }
    }
}
