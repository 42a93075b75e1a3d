/*
 * Converts legacy jet nozzle items by extending the air diffuser converter with the jet nozzle
 * prefix helper. RetrieveDataObject chooses element names and a calculation strategy according to
 * which of two XML root layouts the source uses, then copies quantity, volume flow, distances,
 * angles and temperature differences into target properties keyed by GUID.
 * GetCompleteSourceOrderCode rebuilds the legacy order code on its original serie. It splits the
 * source code into parts and matches each conversion-relevant option's signatures against them,
 * literally or by a "Regex:" pattern, falling back to the default signature, and keeps the result
 * in _origOrderCode.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Strings;
using CYSADEX.Productgroup.GenericAdapter.Data;
using CYSADEX.Productgroup.GenericAdapter.Utilities;
using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class JetNozzlesToGenericConverter : AirDiffusersToGenericConverter
    {
        public JetNozzlesToGenericConverter()
        {
            // Adds the jet nozzle helper on top of whatever helpers the air diffuser base
            // constructor registers.
            this.ConverterHelpers.Add(new JetNozzlesConverterHelper());

        }
        protected override void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {

            // Strategy updates are allowed from here on, and the state is reset after the try
            // block whether or not an exception occurred.
            target.Business.SetCalculationState(CalculationState.InitUpdateOfStrategyAllowed);
            try
            {
               
                cj = new clsUnits(GetCurrentMetric());
                string quantityString = string.Empty;
                string alphacoolstring = string.Empty;
                string alphaheatstring = string.Empty;
                string deltatstring = string.Empty;
                string deltatheatstring = string.Empty;

                //get the data objects to set the correct xdocument elements
                string xName = sourceXmlDocument.Root.Name.LocalName;
                // The root element's local name selects the layout. An unrecognised root leaves
                // all element names empty and sets no strategy.
                switch (xName)
                {
                    case "JetNozzleExtData":
                        quantityString = "Quantity"; 
                        alphacoolstring = "_AlphaCool"; 
                        alphaheatstring = "_AlphaHeat";
                        deltatstring = "_DeltaTCool"; 
                        deltatheatstring = "_DeltaTHeat"; 

                        // In this layout the state returns to normal before the component count
                        // and strategy are written, unlike the other layout, which stays in the
                        // update state until the end.
                        target.Business.SetCalculationState(CalculationState.NormalCalculation);


                        string hasbobcup = this.GetStringValue(sourceXmlDocument, "_HasBobcup");
                        // The written count is 1 when "_HasBobcup" is "true", otherwise 0, plus 1
                        // when option "01" of part "04" presents "D". For example, "D" together
                        // with "true" writes 2.
                        int darrari = 0;

                        if (target.Business.Ordercode.GetPart("04").GetOption("01").CurrentPresentation.Equals("D"))
                        {
                            darrari = 1;
                        }

                        if (hasbobcup.Equals("true"))
                        {
                            this.SetTarget(1 + darrari, clsUnits.eUnit.piece, targetProperties[Guid.Parse("e89713e2-0432-4763-8650-912832cad44e")]);
                        }
                        else
                        {
                            this.SetTarget(0 + darrari, clsUnits.eUnit.piece, targetProperties[Guid.Parse("e89713e2-0432-4763-8650-912832cad44e")]);
                        }

                        string operationType = this.GetStringValue(sourceXmlDocument, "_OperationType");
                        string blowingAgainstEachOther = this.GetStringValue(sourceXmlDocument, "_BlowingAgainstEachOther");

                        // Selects a strategy from the operation type and
                        // "_BlowingAgainstEachOther". Both "B" rows set the same GUID, and any
                        // other combination, such as "C" or "TRUE", leaves StrategyId unchanged.
                        if (operationType.Equals("A") && blowingAgainstEachOther.Equals("false"))
                        {
                            target.Business.StrategyId = new Guid("4c483298-bd99-4228-a368-f9d79a9fbae9");
                        }
                        else if (operationType.Equals("A") && blowingAgainstEachOther.Equals("true"))
                        {
                            target.Business.StrategyId = new Guid("0ceb210e-3ede-406e-b14c-31816a9775cb");
                        }
                        else if (operationType.Equals("B") && blowingAgainstEachOther.Equals("false"))
                        {
                            target.Business.StrategyId = new Guid("bdcf76ef-455d-4aae-aad3-c46a2a1536ef");                   
                        }
                        else if (operationType.Equals("B") && blowingAgainstEachOther.Equals("true"))
                        {
                            target.Business.StrategyId = new Guid("bdcf76ef-455d-4aae-aad3-c46a2a1536ef");
                        }
                        break;
                    case "JetNozzlesData":
                        quantityString = "_Quantity"; 
                        alphacoolstring = "_Alpha_Cool"; 
                        alphaheatstring = "_Alpha_Heat"; 
                        deltatstring = "_DeltaT"; 
                        deltatheatstring = "_DeltaT_Heat";

                        // The other layout spells the element names differently and chooses the
                        // strategy from the operation ID and the single-row flag.
                        string operationString = this.GetStringValue(sourceXmlDocument, "_CoolHeatOperationID");
                        string rowString = this.GetStringValue(sourceXmlDocument, "_SingleRowArrangement");
        
                        // "Isothermal", "IsothermalZeroAngle" and "CoolingHeating" choose the same
                        // pair of strategies, and "Heating_Vertical" sets one GUID for both flag
                        // values. A flag other than exactly "true" or "false", or an unlisted
                        // operation, leaves the strategy unchanged.
                        switch (operationString)
                        {
                            case "Cooling":
                                if (rowString.Equals("true"))
                                {
                                    target.Business.StrategyId = new Guid("2324598e-6340-469b-af33-af1387d19244");
                                }
                                else if (rowString.Equals("false"))
                                {
                                    target.Business.StrategyId = new Guid("fb23aad3-5f71-426a-a848-60eb8aa50f91");
                                }
                                break;
                            case "Heating_Vertical":
                                if (rowString.Equals("true"))
                                {
                                    target.Business.StrategyId = new Guid("bdcf76ef-455d-4aae-aad3-c46a2a1536ef");
                                }
                                else if (rowString.Equals("false"))
                                {
                                    target.Business.StrategyId = new Guid("bdcf76ef-455d-4aae-aad3-c46a2a1536ef");
                                }
                                break;
                            case "Isothermal":
                                if (rowString.Equals("true"))
                                {
                                    target.Business.StrategyId = new Guid("0ceb210e-3ede-406e-b14c-31816a9775cb");
                                }
                                else if (rowString.Equals("false"))
                                {
                                    target.Business.StrategyId = new Guid("4c483298-bd99-4228-a368-f9d79a9fbae9");
                                }
                                break;
                            case "IsothermalZeroAngle":
                                if (rowString.Equals("true"))
                                {
                                    target.Business.StrategyId = new Guid("0ceb210e-3ede-406e-b14c-31816a9775cb");
                                }
                                else if (rowString.Equals("false"))
                                {
                                    target.Business.StrategyId = new Guid("4c483298-bd99-4228-a368-f9d79a9fbae9");
                                }
                                break;
                            case "CoolingHeating":
                                if (rowString.Equals("true"))
                                {
                                    target.Business.StrategyId = new Guid("0ceb210e-3ede-406e-b14c-31816a9775cb");
                                }
                                else if (rowString.Equals("false"))
                                {
                                    target.Business.StrategyId = new Guid("4c483298-bd99-4228-a368-f9d79a9fbae9");
                                }
                                break;
                            default:
                                break;
                        }
                        break;
                    default:
                        break;
                }

                // The element name comes from the layout switch, and the cast truncates a
                // fractional quantity toward zero.
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, quantityString);

                // Volume flow and both distances use the same element names in both layouts.
                double AirVolumeFlow = this.GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");
                this.SetTarget(AirVolumeFlow, clsUnits.eUnit.m_sec, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

                double distanceA = this.GetDoubleValue(sourceXmlDocument, "_DistanceA", "_Value");
                this.SetTarget(distanceA, clsUnits.eUnit.meter, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000002")]);

                double distanceH = this.GetDoubleValue(sourceXmlDocument, "_DistanceH", "_Value");
                this.SetTarget(distanceH, clsUnits.eUnit.meter, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000003")]);
                
                // The angles and temperature differences are read as integers and written in
                // degrees and kelvin.
                int alphacoolvalue = this.GetIntegerValue(sourceXmlDocument, alphacoolstring, "_Value");
                this.SetTarget(alphacoolvalue, clsUnits.eUnit.Degree, targetProperties[Guid.Parse("5ae4d73d-a473-46a7-a400-aa62e94c0ba3")]);

                int alphaheatvalue = this.GetIntegerValue(sourceXmlDocument, alphaheatstring, "_Value");
                this.SetTarget(alphaheatvalue, clsUnits.eUnit.Degree, targetProperties[Guid.Parse("caac3d9c-2867-46e2-a1ec-3866308a3c82")]);
                
                int deltatvalue = this.GetIntegerValue(sourceXmlDocument, deltatstring, "_Value");
                this.SetTarget(deltatvalue, clsUnits.eUnit.Kelvin, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);
                
                int deltatheatvalue = this.GetIntegerValue(sourceXmlDocument, deltatheatstring, "_Value");
                this.SetTarget(deltatheatvalue, clsUnits.eUnit.Kelvin, targetProperties[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
                

            }
            catch (Exception)
            {
                
            }

            // Runs after the catch, so the state is normal even when reading stopped early.
            target.Business.SetCalculationState(CalculationState.NormalCalculation);
        }
        /// <summary>
        /// Rebuilds the source order code on its original serie by matching the pieces of the
        /// legacy code against each relevant option's signatures, and stores the rebuilt code for
        /// later comparison.
        /// </summary>
        protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            IOrderCode newOrderCode;
            
            
            string origSerie = string.Empty;
            origSerie = this.GetOrigSerie(sourceProductItemOrderCode);

            // The sentinel is passed back unchanged and no order code is built.
            if (origSerie == "TAKE_ORIGINAL")
            {
                return "TAKE_ORIGINAL";
            }

            newOrderCode = OCService.GetInstance().GetOrdercode(origSerie, true);
            OrderCode oc = (OrderCode)newOrderCode;

            // The serie name is stripped before splitting, so the first source part lines up with
            // the first target part.
            sourceProductItemOrderCode = this.RemoveSerieNameFromOC(sourceProductItemOrderCode, newOrderCode);

            
            char[] delimiters = this.OrigOCSeparator;
            List<string> sourceParts = new List<string>(sourceProductItemOrderCode.Split(delimiters));

            // replaceOC records whether the current option matched. targetPartCount indexes
            // sourceParts and advances only as described at the end of the part loop.
            bool replaceOC = false;
            int targetPartCount = 0;

            SyntaxParser parser = new SyntaxParser();

            foreach (IOrderCodePart curTargetKeyCodePart in newOrderCode.GetParts())
            {
                // A part that is not relevant is never matched, but it still consumes one source
                // part.
                if (curTargetKeyCodePart.GenConvRelevant)
                {
                    string partKey = curTargetKeyCodePart.Key;
                    string optionKey = string.Empty;
                    bool partReplaced = false;

                    foreach (IOrderCodeOption curTargetKeyCodeOption in curTargetKeyCodePart.GetOptions().Where(opt => opt.GenConvRelevant))
                    {
                        optionKey = curTargetKeyCodeOption.Key;
                        
                        replaceOC = false;
                        // Holds how many pieces the current source part split into, so the default
                        // branch can tell whether the source had fewer pieces than the part has
                        // options.
                        int nonDefaultoptcount = 0;
                        foreach (ISignature curSignature in curTargetKeyCodeOption.GetSignatures())
                        {
                            optionKey = curTargetKeyCodeOption.Key;
                            // Only the first character of PreCharacter is used to split. For
                            // example, "200-3" with "-" gives ["200", "3"].
                            string delimiter = curTargetKeyCodeOption.PreCharacter;
                            List<string> splitStrings = new List<string>();
                            // Once the source parts are used up, splitStrings stays empty, no
                            // signature can match, and the option falls to its default.
                            if (targetPartCount < sourceParts.Count)
                            {
                                if (!string.IsNullOrEmpty(delimiter))
                                {
                                    // split string into substrings
                                    foreach (string substring in sourceParts[targetPartCount].Split(delimiter[0]))
                                        splitStrings.Add(substring);
                                }
                                else
                                {
                                    splitStrings.Add(sourceParts[targetPartCount]);
                                }
                                
                                nonDefaultoptcount = splitStrings.Count;
                            }
                            for (int i = 0; i < splitStrings.Count; i++)
                            {
                                // When the piece count equals the part's option count, each option
                                // looks only at the piece at its own position; the key is parsed
                                // as a number, so key "02" checks index 1.
                                if (splitStrings.Count == ((OrderCodePart)curTargetKeyCodeOption.Parent).OptionsCount && i + 1 != Convert.ToInt16(curTargetKeyCodeOption.Key))
                                    continue;

                                // A literal match does not leave the piece loop, so a later piece
                                // that also matches can overwrite the value.
                                if (splitStrings[i].Equals(curSignature.SignaturKey))    //old string is in new ocs
                                {
                                    string val = parser.EvaluatePresentation(curSignature.Presentation, oc);
                                    oc.GetPart(partKey).GetOption(optionKey).SetCurrent(val);

                                    replaceOC = true;
                                }
                                else if (curSignature.SignaturKey.StartsWith("Regex:"))
                                {
                                    // Every "Regex:" occurrence is removed to form the pattern,
                                    // and only the first match is used.
                                    Regex regex = new Regex(curSignature.SignaturKey.Replace("Regex:", string.Empty), RegexOptions.None);
                                    MatchCollection matches = regex.Matches(splitStrings[i]);
                                    if (matches.Count > 0)  //old string contains regex
                                    {
                                        if (curSignature.Presentation != null)
                                        {   // if the presentation equals the signature key, the matched value is taken
                                            // otherwise the presentation is evaluated
                                            if (curSignature.Presentation.Equals(curSignature.SignaturKey))
                                                oc.GetPart(partKey).GetOption(optionKey).SetCurrentSignatureValue(matches[0].Value, true);
                                            else // presentation has to be evaluated
                                            {
                                                // Otherwise the presentation is evaluated against
                                                // the order code being built, so it can refer to
                                                // options already set.
                                                string val = parser.EvaluatePresentation(curSignature.Presentation, oc);
                                                oc.GetPart(partKey).GetOption(optionKey).SetCurrentSignatureValue(val, true);
                                            }

                                        }
                                        else        //no presentation has been set            
                                            oc.GetPart(partKey).GetOption(optionKey).SetCurrentSignatureValue(string.Empty, true);
                                        
                                        replaceOC = true;
                                        // A regex hit stops the piece scan, and the check after
                                        // the loop then stops the signature scan.
                                        break;
                                    }                                
                                }
                            }
                            if (replaceOC)
                            {
                                break;
                            }
                        }

                        // Runs when no signature matched any piece. If the source part had fewer
                        // pieces than the part has options, the defaulted option still counts as
                        // consumed. For example, a three-option part given the single piece "200"
                        // counts as consumed.
                        if (!replaceOC)
                        {
                            // no match found, set default
                            ISignature defaultSig = curTargetKeyCodeOption.GetSignatures().DefaultSignature;
                            oc.GetPart(partKey).GetOption(optionKey).SetCurrent(defaultSig.SignaturKey);

                            if (nonDefaultoptcount < oc.GetPart(partKey).GetOptions().Count)
                            {
                                replaceOC = true;
                            }
                        }
                        // The part counts as replaced if any of its options matched or was counted
                        // as consumed by its default.
                        partReplaced |= replaceOC;
                    }

                    // A relevant part that matched nothing does not advance the index, so the next
                    // target part tries the same source part; the first part always advances.
                    if (partReplaced || targetPartCount == 0)
                        targetPartCount++;

                }
                else
                {
                    targetPartCount++;
                }
            }


            // Stored for the base converter's later comparison. The unmodified presentation is
            // returned as the complete source order code.
            this._origOrderCode = oc;
            return oc.CurrentPresentationUnmodified;
        }
    }

}
