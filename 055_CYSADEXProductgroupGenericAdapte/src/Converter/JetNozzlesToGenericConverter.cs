/*
 * Converts jet-nozzle project XML into GenericProductData by two routes: RetrieveDataObject copies
 * quantity, volume flow, distances, angles and temperature differences into technical properties
 * keyed by GUID and picks a calculation strategy, and GetCompleteSourceOrderCode rebuilds the
 * original order code by matching the segments of the source order code against the signatures of
 * its relevant parts and options. The XML root element name selects one of two element-naming
 * layouts, each with its own strategy table. The rebuilt order code is kept in _origOrderCode, and
 * the calculation state is blocked while properties are written.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    using CYSADEX.Core.Service;
    using CYSADEX.Productgroup.GenericAdapter.Data;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text.RegularExpressions;
    using System.Xml.Linq;
    using CYSADEX.Core;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.OC;
    using CYSADEX.Business.Product.Objects;
    using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

    /// <summary>
    /// Converts between jet nozzles and generic product data.
    /// </summary>
    /// <seealso cref="AirDiffusersToGenericConverter" />
    public class JetNozzlesToGenericConverter : AirDiffusersToGenericConverter
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="JetNozzlesToGenericConverter"/> class.
        /// </summary>
        /// <remarks>
        /// Constructor.
        /// </remarks>
        public JetNozzlesToGenericConverter()
        {
            // The added helper knows only codes starting with "DUK" or "TJN", mapping them to
            // "<2.3.0DUK"/"<2.3.0TJN" as original series and "DUK-2014"/"TJN-2014" as target
            // series; any other prefix yields an empty string and false.
            this.ConverterHelpers.Add(new JetNozzlesConverterHelper());
        }

        /// <summary>
        /// Retrieves the data object.
        /// </summary>
        /// <param name="targetProperties">The target properties.</param>
        /// <param name="sourceXmlDocument">The source Xml document.</param>
        /// <param name="target">The GenericProductData target.</param>
        protected override void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            // Calculation is blocked while the properties are written one by one, and it is set
            // back to Active after the try/catch, so the target is left active even when a read
            // fails part way.
            target.Business.SetCalculationState(CalculationState.UserInterfaceBlocked);
            try
            {
                // Rebuilt from the current metric on every call, before any SetTarget call runs.
                dd = new Tools.Interchange.clsUnits(this.GetCurrentMetric());
                
                // Name the source XML elements to copy the values to the GenericProductData object
                string strQuantity = string.Empty;
                // These element names are filled only by the switch below; if the root name
                // matches neither case they stay empty, no strategy is chosen and the later reads
                // use empty element names.
                string strAlphaCool = string.Empty;
                string strAlphaHeat = string.Empty;
                string strDeltaTCool = string.Empty;
                string strDeltaTheat = string.Empty;

                // Check for product version
                string strProductVersion = sourceXmlDocument.Root.Name.LocalName;
                // The root element's local name tells which XML layout the project was saved in,
                // and with it which element names and which strategy rules apply.
                switch (strProductVersion)
                {
                    // Extended layout: its angle and temperature elements use the names without
                    // the extra underscore, and quantity is read from "Quantity".
                    case "JetNozzleExtData":
                        strQuantity = "Quantity";
                        strAlphaCool = "_AlphaCool";
                        strAlphaHeat = "_AlphaHeat";
                        strDeltaTCool = "_DeltaTCool";
                        strDeltaTheat = "_DeltaTHeat";

                        // In this layout calculation becomes active here already, so every
                        // SetTarget call after this point runs with calculation active.
                        target.Business.SetCalculationState(CalculationState.Active);

                        // === calculation parameters ===
                        // HasBobcup: 0 = no Bob Cup, 1 = with Bob Cup
                        // OperationType: A = Cooling/Heating/Isothermal, B = Cooling/Heating
                        // BlowingAgainstEachOther: Nur bei KühlHeiz und Vertikal von Bedeutung
                        // Bob cup
                        string tmpString = this.GetStringValue(sourceXmlDocument, "_HasBobcup");
                        // The bob-cup value is shifted by one when option "01" of part "04" is
                        // "D": without a bob cup this gives 1 and with one 2, otherwise 0 and 1.
                        int offsetOption04 = 0;
                        if (target.Business.Ordercode.GetPart("04").GetOption("01").CurrentPresentation.Equals("D"))
                        {
                            offsetOption04 = 1;
                        }

                        // The value passed is the 0–2 count worked out above, not an angle read
                        // from XML, even though it is written with the eAngle unit.
                        this.SetTarget((tmpString.Equals("true") == true ? 1 + offsetOption04 : offsetOption04), Tools.Interchange.clsUnits.eUnit.eAngle, targetProperties[Guid.Parse("e89713e2-0432-4763-8650-912832cad44e")]);

                        //Check for correct strategy
                        String strOperationType = this.GetStringValue(sourceXmlDocument, "_OperationType");
                        String strBlowingAgainstEachOther = this.GetStringValue(sourceXmlDocument, "_BlowingAgainstEachOther");

                        // Only "A" or "B" combined with a literal "true" or "false" sets a
                        // strategy; any other combination leaves the StrategyId the target already
                        // had.
                        if (strOperationType.Equals("A") == true)
                        {
                            // Cooling/heating/isothermal
                            if (strBlowingAgainstEachOther.Equals("false") == true) // is false
                            {
                                target.Business.StrategyId = new Guid(("4c483298-bd99-4228-a368-f9d79a9fbae9")); // caculateIsothermalTypeAFaceTo
                            }
                            else if (strBlowingAgainstEachOther.Equals("true") == true) // is true
                            {
                                target.Business.StrategyId = new Guid(("0ceb210e-3ede-406e-b14c-31816a9775cb")); // caculateIsothermalTypeAFacesBlowingAgainstEachOther
                            }
                        }
                        else if (strOperationType.Equals("B") == true)
                        {
                            // Cooling/Heating
                            if (strBlowingAgainstEachOther.Equals("false") == true) // is false
                            {
                                target.Business.StrategyId = new Guid(("bdcf76ef-455d-4aae-aad3-c46a2a1536ef")); // caculateIsothermalTypeBFaceTo
                            }
                            else if (strBlowingAgainstEachOther.Equals("true") == true) // is true
                            {
                                target.Business.StrategyId = new Guid(("bdcf76ef-455d-4aae-aad3-c46a2a1536ef")); // caculateIsothermalTypeBFacesBlowingAgainstEachOther
                            }
                        }

                        break;

                    // Legacy layout: cooling delta T comes from "_DeltaT", and the strategy is
                    // chosen from the operation id together with the single-row flag instead of
                    // the blowing flag.
                    case "JetNozzlesData":
                        // Bei konvertierten Nodes "JetNozzlesData" in de XML, sind die Strategien schon belegt
                        // Hier muss id das Strategie angepasst werden, für einreihige Anordnung
                        // Set the names of the xml sources
                        strQuantity = "_Quantity";
                        strAlphaCool = "_Alpha_Cool";
                        strAlphaHeat = "_Alpha_Heat";
                        strDeltaTCool = "_DeltaT";
                        strDeltaTheat = "_DeltaT_Heat";

                        // Check the operation, then for single row arrangement
                        string strCoolHeatOperationID = this.GetStringValue(sourceXmlDocument, "_CoolHeatOperationID");
                        string strSingleRowArrangement = this.GetStringValue(sourceXmlDocument, "_SingleRowArrangement");

                        // The operation ids "Cooling", "Heating_Vertical", "Isothermal",
                        // "IsothermalZeroAngle" and "CoolingHeating" each pick a strategy together
                        // with the single-row flag; an unknown id or a flag other than
                        // "true"/"false" leaves StrategyId unchanged.
                        if (strCoolHeatOperationID.Equals("Cooling") == true)
                        {
                            if (strSingleRowArrangement.Equals("true") == true)
                            {
                                //====== Single row ==============================
                                target.Business.StrategyId = new Guid(("2324598e-6340-469b-af33-af1387d19244")); // caculateSingleRowCooling
                            }
                            else if (strSingleRowArrangement.Equals("false") == true)
                            {
                                //====== Multi row ==============================
                                target.Business.StrategyId = new Guid(("fb23aad3-5f71-426a-a848-60eb8aa50f91"));
                            }
                        }
                        else if (strCoolHeatOperationID.Equals("Heating_Vertical") == true)
                        {
                            if (strSingleRowArrangement.Equals("true") == true)
                            {
                                target.Business.StrategyId = new Guid(("bdcf76ef-455d-4aae-aad3-c46a2a1536ef"));
                            }
                            else if (strSingleRowArrangement.Equals("false") == true)
                            {
                                target.Business.StrategyId = new Guid(("bdcf76ef-455d-4aae-aad3-c46a2a1536ef"));
                            }
                        }
                        else if (strCoolHeatOperationID.Equals("Isothermal") == true
                            || strCoolHeatOperationID.Equals("IsothermalZeroAngle") == true
                            || strCoolHeatOperationID.Equals("CoolingHeating") == true)
                        {
                            if (strSingleRowArrangement.Equals("true") == true)
                            {
                                target.Business.StrategyId = new Guid(("0ceb210e-3ede-406e-b14c-31816a9775cb"));
                            }
                            else if (strSingleRowArrangement.Equals("false") == true)
                            {
                                target.Business.StrategyId = new Guid(("4c483298-bd99-4228-a368-f9d79a9fbae9"));
                            }
                        }

                        // After the switch both layouts share the same names for volume flow and
                        // the two distances; only quantity, angle and delta-T names differ, and
                        // quantity is truncated toward zero by the int cast.
                        break;
                }         

                // _Quantity
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, strQuantity);

                // _Volumeflow
                double tmpDouble = this.GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
                // Each property read here comes from the "_Value" child of the named element and
                // is written to the target property with the same GUID key.
                this.SetTarget(tmpDouble, Tools.Interchange.clsUnits.eUnit.eUnitVolFlow, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                // _DistanceA
                tmpDouble = this.GetDoubleValue(sourceXmlDocument, "_DistanceA", "_Value");
                // Distances A and H are both stored as lengths, in the unit handled through the
                // current metric.
                this.SetTarget(tmpDouble, Tools.Interchange.clsUnits.eUnit.eLength, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);

                // _DistanceH
                tmpDouble = this.GetDoubleValue(sourceXmlDocument, "_DistanceH", "_Value");
                this.SetTarget(tmpDouble, Tools.Interchange.clsUnits.eUnit.eLength, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);

                // _AlphaCool
                int tmpInt = this.GetIntegerValue(sourceXmlDocument, strAlphaCool, "_Value");
                // Cooling and heating angles are read as integers and go to two separate target
                // properties.
                this.SetTarget(tmpInt, Tools.Interchange.clsUnits.eUnit.eUnitDegreeAngle, targetProperties[Guid.Parse("5ae4d73d-a473-46a7-a400-aa62e94c0ba3")]);

                // _AlphaHeat
                tmpInt = this.GetIntegerValue(sourceXmlDocument, strAlphaHeat, "_Value");
                this.SetTarget(tmpInt, Tools.Interchange.clsUnits.eUnit.eUnitDegreeAngle, targetProperties[Guid.Parse("caac3d9c-2867-46e2-a1ec-3866308a3c82")]);

                // _DeltaTCool
                tmpInt = this.GetIntegerValue(sourceXmlDocument, strDeltaTCool, "_Value");
                // Both temperature differences are stored as Kelvin deltas under separate keys for
                // cooling and heating.
                this.SetTarget(tmpInt, Tools.Interchange.clsUnits.eUnit.eDeltaK, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);

                // _DeltaT_Heat
                tmpInt = this.GetIntegerValue(sourceXmlDocument, strDeltaTheat, "_Value");
                this.SetTarget(tmpInt, Tools.Interchange.clsUnits.eUnit.eDeltaK, targetProperties[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
            }
            catch (Exception)
            {
            }
            // Any exception above, for example from a missing property key or a failed read, is
            // swallowed, so values written before the failure stay and the ones after it are
            // skipped.
            target.Business.SetCalculationState(CalculationState.Active);
        }

        /// <summary>
        /// Gets the complete ordercode.
        /// </summary>
        /// <param name="sourceProductItemOrderCode">The product item order code.</param>
        /// <param name="sourceXmlDocument">The source XML document.</param>
        /// <returns>
        /// The complete ordercode.
        /// </returns>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            string origSerie = string.Empty;
            OrderCode origOrderCode;

            // GetOrigSerie maps the item's order code to the original series name; the
            // "TAKE_ORIGINAL" sentinel short-circuits all parsing and is returned as is.
            origSerie = this.GetOrigSerie(sourceProductItemOrderCode);

            if (origSerie == "TAKE_ORIGINAL")
            {
                return "TAKE_ORIGINAL";
            }

            // Loads the order-code structure of the original series, whose parts, options and
            // signatures serve as the template the source segments are matched against.
            origOrderCode = (OrderCode)OCService.GetInstance().GetOrdercode(origSerie, true, true, false);
            // The series name is stripped first so that the first element of names is the first
            // part's segment and not the series name.
            sourceProductItemOrderCode = this.RemoveSerieNameFromOC(sourceProductItemOrderCode, origOrderCode);

            // Example: with the separator as '-', a remainder of "A-12-B" gives the segments ["A",
            // "12", "B"].
            List<string> names = new List<string>(sourceProductItemOrderCode.Split(this.OrigOCSeparator));

            // Declared outside the loops but reset for each option, so it only carries a result
            // from the signature loop to the default handling below.
            bool foundOption = false;
            int countProcessedParts = 0;
            SyntaxParser parser = new SyntaxParser();

            // countProcessedParts is the cursor into names. It always advances past parts that are
            // not GenConvRelevant. For a relevant part it advances only when a relevant option was
            // found, or when this is the first part.
            foreach (IOrderCodePart part in origOrderCode.GetParts())
            {
                if (part.GenConvRelevant)
                {
                    string partKey = part.Key;
                    string optionKey = string.Empty;
                    bool partFound = false;
                    foreach (IOrderCodeOption option in part.GetOptions().Where(opt => opt.GenConvRelevant))
                    {
                        optionKey = option.Key;
                        foundOption = false;

                        // Holds how many tokens the current segment split into; it stays 0 when
                        // the segments are used up, which decides whether a default counts as
                        // found.
                        int maxProcessedCount = 0;

                        // Signatures are tried in order and the first one that matches ends the
                        // search for this option.
                        foreach (ISignature signature in option.GetSignatures())
                        {
                            optionKey = option.Key;

                            string preCar = option.PreCharacter;

                            List<string> signs = new List<string>();
                            // When every segment has been used, signs stays empty, nothing can
                            // match and the option falls back to its default.
                            if (countProcessedParts < names.Count)
                            {
                                // The option's PreCharacter splits one segment into per-option
                                // tokens; only its first character is used, so "1.2" with "."
                                // gives ["1", "2"].
                                if (!string.IsNullOrEmpty(preCar))
                                {
                                    foreach (string data in names[countProcessedParts].Split(preCar[0]))
                                    {
                                        signs.Add(data);
                                    }
                                }
                                else
                                {
                                    signs.Add(names[countProcessedParts]);
                                }

                                maxProcessedCount = signs.Count;
                            }

                            for (int i = 0; i < signs.Count; i++)
                            {
                                // When the token count equals the part's option count, token i is
                                // compared only for the option whose numeric key is i+1, so with
                                // tokens ["1", "2"] option "02" only checks "2"; the key must
                                // parse as a number.
                                if (signs.Count == ((OrderCodePart)option.Parent).OptionsCount && i + 1 != Convert.ToInt16(option.Key))
                                {
                                    continue;
                                }

                                // An exact match sets the evaluated presentation, but the token
                                // loop goes on, so a later token matching the same signature sets
                                // it again.
                                if (signs[i].Equals(signature.SignaturKey))
                                {
                                    string presentation = parser.EvaluatePresentation(signature.Presentation, origOrderCode);
                                    origOrderCode.GetPart(partKey).GetOption(optionKey).SetCurrent(presentation);
                                    foundOption = true;
                                }
                                else if (signature.SignaturKey.StartsWith("Regex:"))
                                {
                                    // Text after the "Regex:" prefix is used as the pattern, and
                                    // only the first match in the token is stored.
                                    var rgx = new Regex(signature.SignaturKey.Replace("Regex:", string.Empty), RegexOptions.None);
                                    var matches = rgx.Matches(signs[i]);
                                    if (matches.Count > 0)
                                    {
                                        if (signature.Presentation != null)
                                        {
                                            // A presentation equal to the signature key means the
                                            // matched text itself is the value; any other
                                            // presentation is evaluated against the order code
                                            // built so far.
                                            if (signature.Presentation.Equals(signature.SignaturKey))
                                            {
                                                origOrderCode.GetPart(partKey).GetOption(optionKey).SetCurrentSignatureValue(matches[0].Value, true);
                                            }
                                            else //Evaluate Presentation like SAT: "Value:[Value].[02].[01].[1] [03].[Value].[_Low].[Height]" 
                                            {
                                                string presentation = parser.EvaluatePresentation(signature.Presentation, origOrderCode);
                                                origOrderCode.GetPart(partKey).GetOption(optionKey).SetCurrentSignatureValue(presentation, true);
                                            }
                                        }
                                        else
                                        {
                                            origOrderCode.GetPart(partKey).GetOption(optionKey).SetCurrentSignatureValue(string.Empty, true);
                                        }

                                        foundOption = true;
                                        break;
                                    }
                                }
                            }

                            if (foundOption)
                            {
                                break;
                            }
                        }

                        // With no signature matching, the option gets its default signature key.
                        if (!foundOption)
                        {
                            // try to find a defaultValue for the options presentation
                            // first is the default signature 
                            var signature = option.GetSignatures().DefaultSignature;
                            origOrderCode.GetPart(partKey).GetOption(optionKey).SetCurrent(signature.SignaturKey);

                            // The default counts as found when the segment held fewer tokens than
                            // the part has options, such as two tokens for a three-option part or
                            // no segment left at all, so the cursor still moves on.
                            if (maxProcessedCount < origOrderCode.GetPart(partKey).GetOptions().Count)
                            {
                                foundOption = true;
                            }
                        }
                        // One found option is enough to mark the whole part as found.
                        partFound |= foundOption;
                    }

                    // When no option of a relevant part is found after the first part, the same
                    // segment is tried again by the next part.
                    if (partFound || countProcessedParts == 0)
                    {
                        countProcessedParts++;
                    }
                }
                else
                {
                    countProcessedParts++;
                }
            }

            // The rebuilt order code is stored in _origOrderCode, and its unmodified presentation
            // becomes the complete source order code.
            this._origOrderCode = origOrderCode;

            return origOrderCode.CurrentPresentationUnmodified;
        }
    }
}
