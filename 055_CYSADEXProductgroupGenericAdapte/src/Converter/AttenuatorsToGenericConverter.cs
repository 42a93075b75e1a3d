/*
 * Converts legacy attenuator project items, described by XML snapshots, into generic product data.
 * ConvertProjectItems handles a lone item itself: it visits the item with ConvertProjectItem,
 * collects the conversion events in _ConversionEvents and passes them to TreatConvwersionEvents.
 * Any other batch goes to the base class with the cached original order code cleared first.
 * GetCompleteSourceOrderCode rebuilds the original order code option by option from the legacy
 * code text and caches it in _origOrderCode. UpdateTargetOrdercode copies three options from that
 * cache into MS-2014 and XS-2014 targets, and RetrieveDataObject copies quantity, volume flow and
 * series-specific XML values into technical properties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Services;
using CYSADEX.Core;
using CYSADEX.Core.Service;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CommonServiceLocator;
using CYSADEX.Core.Model.Projects;
using System.Text.RegularExpressions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    /// <summary>
    /// Converts in AttenuatorsToGenericConverter
    /// </summary>
    public class AttenuatorsToGenericConverter : LegacyToGenericConverterBase
    {
        #region Fields

        /// <summary>
        /// Used only by RetrieveDataObject to log the exception that ends its copying of values.
        /// </summary>
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(AttenuatorsToGenericConverter).FullName);

        #endregion Fields

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="AttenuatorsToGenericConverter" /> class.
        /// </summary>
        public AttenuatorsToGenericConverter() : base()
        {
            // GetTargetSerieId and RemoveSerieNameFromOC walk this helper list in order and stop
            // at the first helper that recognises a code, so the order in which helpers are added
            // decides conflicts.
            ConverterHelpers.Add(new AttenuatorsConverterHelper());
        }

        /// <summary>
        /// Asks each helper in turn for a target serie name and resolves the first hit to an id
        /// through GetSerieIdBySerie; returns -1 when no helper recognises the source code.
        /// </summary>
        protected override int GetTargetSerieId(string sourceOrdercode)
        {
            foreach (IConverterHelper converterHelper in ConverterHelpers)
            {
                if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out string serieName))
                {
                    return GetSerieIdBySerie(serieName);
                }
            }

            return -1;
        }

        #endregion Constructors

        #region Public Methods

        public override void ConvertProjectItems(ProjectItem projectItem, IDictionary<Guid, XDocument> convertibleItems)
        {
            // Only a batch of exactly one item whose XML document has no parent is converted here;
            // every other batch falls through to the base path below.
            if (convertibleItems.Count == 1)
            {
                if (convertibleItems.First().Value.Parent == null)
                {
                    bool displayFormCreatedByConverter = false;
                    string messageDecision = MessageDecision;
                    string actionDecision = ActionDecision;
                    // A fresh list per run keeps events from an earlier conversion out of this
                    // run's report.
                    _ConversionEvents = new List<ConversionEvent>();
                    List<ConversionEvent> popupEvents = new List<ConversionEvent>();
                    List<ConversionEvent> notificationEvents = new List<ConversionEvent>();

                    // ConvertProjectItem is the visitor and _ConversionEvents the shared bag, so
                    // every visited item appends its events to the same list before they are
                    // handled.
                    VisitConvertibleProjectItems<List<ConversionEvent>>(projectItem, convertibleItems, ConvertProjectItem, _ConversionEvents);
                    // The decision strings start from MessageDecision and ActionDecision and are
                    // passed by ref with the popup list; the return after this call skips the base
                    // conversion entirely.
                    TreatConvwersionEvents(projectItem, convertibleItems, ref displayFormCreatedByConverter, ref messageDecision, ref actionDecision, ref popupEvents, notificationEvents);
                    return;
                }
            }
            // With the cache null, UpdateTargetOrdercode skips its option copy until
            // GetCompleteSourceOrderCode stores a new value.
            _origOrderCode = null;//Bei mehreren Konvertierungen wäre die globale _origOrderCode falsch
            base.ConvertProjectItems(projectItem, convertibleItems);
        }

        /// <summary>
        /// Narrows the target to GenericProductData and forwards to the typed overload; a target of
        /// any other type makes the cast throw InvalidCastException.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag)
        {
            ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
        }

        /// <summary>
        /// The check compares exact types, so only items whose runtime type is ProductSubItem
        /// itself are skipped; subclasses still reach the base conversion.
        /// </summary>
        protected override void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<ConversionEvent> souvenirBag)
        {
            if (item.GetType() != typeof(ProductSubItem))
            {
                base.ConvertProjectItem(item, sourceXmlDocument, souvenirBag);
            }
        }

        /// <summary>
        /// Updates the target order code first, then copies XML values into the business object,
        /// sets its calculation state to Never and saves through the project service. Afterwards it
        /// records at most one event: a removal event when the code was not convertible, or a
        /// conversion event when the original presentation differs from the new one. When both
        /// presentations are equal, no event is added.
        /// </summary>
        protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<ConversionEvent> souvenirBag)
        {
            ITranslatingService translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // The cast requires GetOriginalOrderCode to return an OrderCode instance; the same
            // object is updated in place by UpdateTargetOrdercode.
            OrderCode orderCode = (OrderCode)target.Code.GetOriginalOrderCode<IOrderCode>();
            string infoText;
            bool convertible = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, orderCode, out infoText);
            IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            // target is passed by ref, so RetrieveDataObject may replace the instance that is
            // saved below.
            RetrieveDataObject(target.Business, sourceXmlDocument, ref target);
            target.Business.SetCalculationState(CalculationState.Never);
            projectService.UpdateData(target);
            if (!convertible)
            {
                // A null bag is allowed; the conversion still happens, but no event is recorded.
                if (souvenirBag != null)
                {
                    souvenirBag.Add(new ConversionEvent { eventType = ConversionEventType.PositionRemmoved, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = sourceOrdercode, convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"), message = "error" });
                }
            }
            else if (!string.Equals(OrigOrderCode, orderCode.CurrentPresentation))
            {
                souvenirBag?.Add(new ConversionEvent { eventType = ConversionEventType.OrderCodeConverted, id = item.Id, title = ((IProductItem)item).Title, originalOrdercode = OrigOrderCode, convertedOrdercode = orderCode.CurrentPresentation, message = string.Empty });
            }
        }

        protected override IProductData CreateProductData(IProductItem sourceProductItem, Int32 targetSerieId)
        {
            return base.CreateProductData(sourceProductItem, targetSerieId);
        }

        /// <summary>
        /// Rebuilds the full original order code from a legacy code string. It loads the order code
        /// template of the original serie, strips the serie prefix and splits the rest at
        /// OrigOCSeparator into segments. It then walks the template parts with a segment index i,
        /// setting each relevant option from a matching signature or from its default. The rebuilt
        /// code is cached in _origOrderCode, and its unmodified presentation is returned.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            IOrderCode origOrderCode;
            string origserie = string.Empty;
            origserie = GetOrigSerie(sourceProductItemOrderCode);
            // The sentinel passes through unchanged, and _origOrderCode keeps whatever value it
            // already had.
            if (origserie == "TAKE_ORIGINAL")
                return "TAKE_ORIGINAL";

            origOrderCode = OCService.GetInstance().GetOrdercode(origserie, true, true, false);

            // Options are set on this same instance while its parts are enumerated, so later
            // presentations are evaluated against values chosen earlier in the loop.
            OrderCode origOrderCodeDerived = (OrderCode)origOrderCode;

            sourceProductItemOrderCode = RemoveSerieNameFromOC(sourceProductItemOrderCode, origOrderCode);

            char[] sepa = OrigOCSeparator;
            // Split without options keeps empty entries, so two adjacent separators still yield an
            // empty segment that occupies an index.
            List<string> orderCodeHelper = new List<string>(sourceProductItemOrderCode.Split(sepa));

            Boolean newPropAdded = false;
            int i = 0;
            SyntaxParser sp = new SyntaxParser();
            foreach (IOrderCodePart origPart in origOrderCode.GetParts())
            {
                if (origPart.GenConvRelevant)
                {
                    string origPartKey = origPart.Key;
                    string origOptKey = string.Empty;
                    bool partAdded = false;

                    // newPropAdded is reset for every relevant option, while partAdded remembers
                    // whether any option of the part matched.
                    foreach (IOrderCodeOption origOpt in origPart.GetOptions()                        
                        .Where(opt => opt.GenConvRelevant == true)
                        .ToList())
                    {
                        origOptKey = origOpt.Key;
                        newPropAdded = false;
                        foreach (ISignature origSig in origOpt.GetSignatures())
                        {
                            origOptKey = origOpt.Key;
                            var orderCodePreChar = origOpt.PreCharacter;
                            List<String> parts = new List<String>();
                            // Once the segments run out, parts stays empty, no signature can
                            // match, and the option falls back to its default signature.
                            if (i < orderCodeHelper.Count)
                            {
                                if (!string.IsNullOrEmpty(orderCodePreChar))
                                {
                                    // Only the first character of PreCharacter splits the segment.
                                    // For example, with PreCharacter "/" the segment "20/5"
                                    // becomes ["20", "5"].
                                    foreach (string osp in orderCodeHelper[i].Split(orderCodePreChar.ToCharArray()[0]))
                                    {
                                        parts.Add(osp);
                                    }
                                }
                                else
                                {
                                    parts.Add(orderCodeHelper[i]);
                                }
                            }


                            for (int k = 0; k < parts.Count; k++)
                            {
                                // The option key must parse as a number and selects one
                                // sub-segment: key "02" compares only element k = 1, so "5" in the
                                // example above. A non-numeric key throws FormatException.
                                if ((k + 1) == Convert.ToInt16(origOpt.Key))
                                {
                                    if (parts[k].Equals(origSig.SignaturKey))
                                    {
                                        // An exact key match sets the option from the signature's
                                        // presentation, evaluated against the partly rebuilt code.
                                        string evaluiert = sp.EvaluatePresentation(origSig.Presentation, origOrderCodeDerived);
                                        origOrderCodeDerived.GetPart(origPartKey).GetOption(origOptKey).SetCurrent(evaluiert);
                                        newPropAdded = true;
                                    }
                                    else
                                    {
                                        // For a "Regex:" key, the rest of the key is the pattern.
                                        // The pattern is not anchored, so the first match anywhere
                                        // in the sub-segment becomes the option's signature value.
                                        if (origSig.SignaturKey.StartsWith("Regex:"))
                                        {
                                            Regex reg = new Regex(origSig.SignaturKey.Replace("Regex:", string.Empty));
                                            MatchCollection matches = reg.Matches(parts[k]);
                                            if (matches.Count > 0)
                                            {
                                                origOrderCodeDerived.GetPart(origPartKey).GetOption(origOptKey).SetCurrentSignatureValue(matches[0].Value, true);
                                                newPropAdded = true;
                                            }
                                        }
                                    }
                                    if (newPropAdded)
                                    {
                                        break;
                                    }
                                }
                            }
                            // The first matching signature wins, and the remaining signatures of
                            // this option are not tried.
                            if (newPropAdded)
                            {
                                break;
                            }
                        }
                        if (!newPropAdded)
                        {
                            // When no signature matched, the option takes the evaluated
                            // GenConvPresentation of its default signature.
                            string evaluiert = sp.EvaluatePresentation(origOpt.GetSignatures().DefaultSignature.GenConvPresentation, origOrderCodeDerived);
                            origOrderCodeDerived.GetPart(origPartKey).GetOption(origOptKey).SetCurrent(evaluiert);
                        }
                        partAdded |= newPropAdded;
                    }
                    // The segment is consumed when any relevant option of the part matched or
                    // when this is the first segment. Otherwise the same segment is offered to the
                    // next part.
                    if (partAdded || i == 0)
                    {
                        i++;
                    }
                }
                else
                {
                    // A part that is not relevant always consumes one segment, so segment
                    // positions stay aligned with template parts.
                    i++;
                }
            }

            _origOrderCode = origOrderCodeDerived;

            // Returned as the complete source code; the cached object stays available to
            // UpdateTargetOrdercode.
            return origOrderCodeDerived.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// For MS-2014 and XS-2014 targets with a cached original, options 01 to 03 of part 02
        /// receive the original's current signature presentations before the base update runs, so
        /// the base logic sees those values. Other series, or a null cache, go straight to the
        /// base.
        /// </summary>
        protected override bool UpdateTargetOrdercode(string sourceOrdercode, XDocument sourceXmlDocument, OrderCode targetOrdercode, out string infoText)
        {
            if (targetOrdercode.Serie == "MS-2014" || targetOrdercode.Serie == "XS-2014")
            {
                if (_origOrderCode != null)
                {
                    targetOrdercode.GetPart("02").GetOption("01").SetCurrentSignatureValue(_origOrderCode.GetPart("02").GetOption("01").CurrentSignature.Presentation, true);//because of higher diameters in silencer actor - Cast5TypeDiameter, Cast4...
                    targetOrdercode.GetPart("02").GetOption("02").SetCurrentSignatureValue(_origOrderCode.GetPart("02").GetOption("02").CurrentSignature.Presentation, true);//because of higher diameters in silencer actor - Cast5TypeDiameter, Cast4...
                    targetOrdercode.GetPart("02").GetOption("03").SetCurrentSignatureValue(_origOrderCode.GetPart("02").GetOption("03").CurrentSignature.Presentation, true);//because of surface in silencer actor - ActorSurface = galvanized
                }
            }
            return base.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, out infoText);
        }

        /// <summary>
        /// Retrieves the data object.
        /// </summary>
        /// <param name="targetProduct">Target</param>
        /// <param name="sourceXmlDocument">Source</param>
        protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            // Deactivate calculation;
            target.Business.SetCalculationState(CalculationState.WithoutDataBasedFunctionality);
            // Any exception stops the remaining copies and is logged. Values already written stay,
            // and the calculation state is still set to Never afterwards.
            try
            {
                dd = new Tools.Interchange.clsUnits(GetCurrentMetric());
                // The cast truncates toward zero, so a quantity of 2.9 becomes 2.
                target.Quantity = (Int32)GetDoubleValue(sourceXmlDocument, "_Quantity");
                // A volume flow of zero is replaced by a fixed non-zero default before it is
                // written to the target property.
                double volumeflow = GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
                //volumeflow = 0 should be homogenious with air diffuser products
                volumeflow = (volumeflow == 0) ? 0.2777777777777778 : volumeflow;
                SetTarget(volumeflow, Tools.Interchange.clsUnits.eUnit.u_Flow, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                // Only the MK, XK and RS aliases get this fixed strategy id; other series keep
                // their current one.
                if (new string[] { "MK", "XK", "RS" }.Contains(target.OrderCode.SerieAlias))
                    target.Business.StrategyId = Guid.Parse("1b98a6e2-a574-45ee-84a6-b0aa4453572b");

                // Holds the values of the child elements of _SavedPart, in document order.
                List<string> valueStringArray = GetStringArray(sourceXmlDocument, "_SavedPart");
                // The text before the first 'x' of the second value must be an integer, so
                // "250x100" gives 250. Other text or fewer than two values throws, and the
                // exception is caught below.
                int prefix = Int32.Parse(valueStringArray[1].Split('x')[0]);
                SetTarget(prefix, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("511b9a74-3b43-4ba5-a930-ee4238ec4008")]);
                if (new string[] { "MK", "XK", "MS", "XS", "RS" }.Contains(target.OrderCode.SerieAlias))
                {
                    // Takes the third '-' separated token of the first value, so "A-B-4" gives 4.
                    int prefixCastType = Int32.Parse(valueStringArray[0].Split('-')[2]);
                    SetTarget(prefixCastType, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0")]);
                }
                if (new string[] { "MS", "XS" }.Contains(target.OrderCode.SerieAlias))
                {
                    if ((new string[] { "MS", "XS" }.Contains(target.OrderCode.SerieAlias)))
                    {
                        // Air velocity, sound power level and pressure drop are written only when
                        // the whole nested element chain exists; a missing link skips that value
                        // without error.
                        var xd = sourceXmlDocument.Elements().FirstOrDefault();
                        var seldata = GetSubElementByName(xd, "_SelectionData");
                        if (seldata != null)
                        {
                            var prodselData = GetSubElementByName(seldata, "_ProductSelectionData");
                            if (prodselData != null)
                            {
                                var airvelocity = GetSubElementByName(prodselData, "_AirVelocity");
                                if (airvelocity != null)
                                {
                                    var elements = airvelocity.Elements().Where(element => element.Name.LocalName == "_Value");
                                    double dValueAirVelocity = GetDoubleValue(elements.FirstOrDefault());
                                    SetTarget(dValueAirVelocity, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("8038315A-40D1-4D9C-B52B-EE4172939851")]);
                                }
                                var soundPower = GetSubElementByName(prodselData, "_SoundPowerLevel");
                                if (soundPower != null)
                                {
                                    var elements = soundPower.Elements().Where(element => element.Name.LocalName == "_Value");
                                    double dValueAirVelocity = GetDoubleValue(elements.FirstOrDefault());
                                    SetTarget(dValueAirVelocity, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("81B1F7C9-FCA8-4873-8D8A-1A5090188CB4")]);
                                }
                                var airPressure = GetSubElementByName(prodselData, "_AirPressureDrop");
                                if (airPressure != null)
                                {
                                    var elements = airPressure.Elements().Where(element => element.Name.LocalName == "_Value");
                                    double dValueAirVelocity = GetDoubleValue(elements.FirstOrDefault());
                                    SetTarget(dValueAirVelocity, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("2B28D77B-47F4-48A3-B050-9A14472A25DD")]);
                                }
                            }
                        }
                    }

                    // Only the exact, case-sensitive text "true" maps to 1; any other text maps to
                    // 0. The same rule applies to the three IsFixed flags below.
                    string aFalseTrue = GetStringValue(sourceXmlDocument, "_SpecifyWholeOctaveBand");
                    SetTarget(aFalseTrue.Equals("true") ? 1 : 0, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("B32E935E-C349-400D-B2D2-0F743FC36374")]);
                    // This second copy of the volume flow is read again from the XML, so it keeps
                    // a zero value unchanged.
                    double dVolumeFlow = GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
                    SetTarget(dVolumeFlow, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("2A014BB0-8C2A-47FD-A768-18DC1B1ECD27")]);
                    double dWidthMax = GetDoubleValue(sourceXmlDocument, "_WidthMax", "_Value");
                    SetTarget(dWidthMax, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("C9DBFA1D-35A2-4A5F-A18B-EB254666A58E")]);
                    aFalseTrue = GetStringValue(sourceXmlDocument, "_WidthIsFixed");
                    SetTarget(aFalseTrue.Equals("true") ? 1 : 0, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("39794CB1-801F-4AE2-9E06-EEA9F9B5AA6A")]);
                    double dHeightMax = GetDoubleValue(sourceXmlDocument, "_HeightMax", "_Value");
                    SetTarget(dHeightMax, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("02D7FD9D-8DE8-4D19-9D65-62367AA13833")]);
                    aFalseTrue = GetStringValue(sourceXmlDocument, "_HeightIsFixed");
                    SetTarget(aFalseTrue.Equals("true") ? 1 : 0, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("3DDD43E6-B9A1-4685-BD35-C99BD6C3506C")]);
                    double dLengthMax = GetDoubleValue(sourceXmlDocument, "_LengthMax", "_Value");
                    SetTarget(dLengthMax, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23")]);
                    aFalseTrue = GetStringValue(sourceXmlDocument, "_LengthIsFixed");
                    SetTarget(aFalseTrue.Equals("true") ? 1 : 0, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5")]);

                    // The eight octave-band attenuations from 63 Hz to 8 kHz are each copied to
                    // their own property.
                    double dAttenuationAt63Hz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt63Hz", "_Value");
                    SetTarget(dAttenuationAt63Hz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("1CA9BF3A-FC4B-4E72-B4E3-445A3B06E566")]);
                    double dAttenuationAt125Hz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt125Hz", "_Value");
                    SetTarget(dAttenuationAt125Hz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("B38B48B7-C243-46A7-A5C7-1322459F0D3C")]);
                    double dAttenuationAt250Hz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt250Hz", "_Value");
                    SetTarget(dAttenuationAt250Hz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("87CA3A1C-4DA1-4AA4-A35F-45BE88067922")]);
                    double dAttenuationAt500Hz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt500Hz", "_Value");
                    SetTarget(dAttenuationAt500Hz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("A3076319-51C1-4719-8F27-7DE2B2211A8B")]);
                    double dAttenuationAt1kHz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt1kHz", "_Value");
                    SetTarget(dAttenuationAt1kHz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("A6152354-3C74-4BB8-968D-58D42413B283")]);
                    double dAttenuationAt2kHz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt2kHz", "_Value");
                    SetTarget(dAttenuationAt2kHz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("E5B03053-B26B-4797-9E60-68445B98924F")]);
                    double dAttenuationAt4kHz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt4kHz", "_Value");
                    SetTarget(dAttenuationAt4kHz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("23611EC5-04D9-4D86-A1C2-6374AA16F864")]);
                    double dAttenuationAt8kHz = GetDoubleValue(sourceXmlDocument, "_AttenuationAt8kHz", "_Value");
                    SetTarget(dAttenuationAt8kHz, Tools.Interchange.clsUnits.eUnit.u_Special, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("93CD44E7-4F28-41B7-B930-3C2682CDC3C0")]);
                }
            }
            catch (Exception a)
            {
                Log.Error(a);
            }
            // Reactivate calculation
            target.Business.SetCalculationState(CalculationState.Never);
        }

        /// <summary>
        /// Each helper supplies a serie name for origOC; the first name that prefixes the code is
        /// cut off. For example, name "AB" and code "AB-1-2" give "-1-2". An empty name matches any
        /// code, removes nothing and ends the search. With no match, the code is returned
        /// unchanged.
        /// </summary>
        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            string serie = string.Empty;
            foreach (var h in ConverterHelpers)
            {
                serie = h.GetSerieName(origOC);
                if (sourceOrdercode.StartsWith(serie))
                {
                    sourceOrdercode = sourceOrdercode.Substring(serie.Length);
                    break;
                }
            }
            return sourceOrdercode;
        }

        #endregion Public Methods

        /// <summary>
        /// Follows nodeNames as a path: each step takes the first descendant with that local name
        /// anywhere below the current node. The result lists the values of the final node's
        /// children, so &lt;a&gt;&lt;b&gt;X&lt;/b&gt;&lt;c&gt;Y&lt;/c&gt;&lt;/a&gt; reached by "a"
        /// gives ["X", "Y"].
        /// </summary>
        protected List<string> GetStringArray(XDocument doc, params string[] nodeNames)
        {
            var node = doc.Root;
            var result = new List<string>();
            foreach (string nodeName in nodeNames)
            {
                var temp = nodeName;
                node = node.Descendants().Where(e => e.Name.LocalName == temp).FirstOrDefault();
            }
            foreach (var item in node.Nodes())
            {
                result.Add((item as XElement).Value);
            }
            return result;
        }
    }
}
