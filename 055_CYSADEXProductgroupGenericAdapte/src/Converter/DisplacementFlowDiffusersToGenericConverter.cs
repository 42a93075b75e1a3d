/*
 * Converts a legacy product item whose order code begins with "QL-" into a generic product:
 * registered converter helpers resolve the target and original serie, and the legacy order code is
 * rebuilt option by option on a fresh order code by matching signature keys against its parts. The
 * versions to step through are then chosen, and calculation inputs are copied from the legacy XML
 * into technical properties, chosen by the stored strategy. GetCompleteSourceOrderCode stores the
 * rebuilt order code in _origOrderCode, which GetVersionNumberToUpgrade reads later.
 * ConvertProjectItem updates the order code before RetrieveDataObject, which builds _CurrentMetric
 * before any SetTarget call uses it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Productgroup.GenericAdapter.Data;
using NLog;
using Tools.Interchange;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
   /// <summary>
   /// Subclass of LegacyToGenericConverterBase that fills in the serie lookup, order-code rebuild,
   /// version selection and data copy for this product group.
   /// </summary>
   public class DisplacementFlowDiffusersToGenericConverter : LegacyToGenericConverterBase
   {
      /// <summary>
      /// Unit converter built from the current system-of-units shortcut at the start of
      /// RetrieveDataObject; SetTarget reads it, so a SetTarget call before RetrieveDataObject has
      /// run meets a null field and throws NullReferenceException.
      /// </summary>
      private clsUnits _CurrentMetric;
      #region Private Fields

      private static readonly Logger Log = LogManager.GetLogger(typeof(DisplacementFlowDiffusersToGenericConverter).FullName);
      /// <summary>
      /// Class name written as a prefix into the START/FINISH debug messages.
      /// </summary>
      private static readonly string LogTypeName = "DisplacementFlowDiffusersToGenericConverter";

      #endregion Private Fields

      #region Public Constructors
      public DisplacementFlowDiffusersToGenericConverter()
      {
         // Registers the helper that GetTargetSerieId and GetOrigSerie ask; helpers are tried in
         // the order they were added.
         ConverterHelpers.Add(new DisplacementFlowDiffusersConverterHelper());
      }
      #endregion Public Constructors

      #region Protected Methods

      /// <summary>
      /// Asks each helper in turn for a serie name; the first helper that recognizes the order code
      /// wins and its name is looked up as an id. Returns -1 when no helper recognizes the code.
      /// </summary>
      protected override int GetTargetSerieId(string sourceOrdercode)
      {
         int serieIdTarget = -1;
         foreach (IConverterHelper converterHelper in ConverterHelpers)
         {
            if (converterHelper.TryGetSerieNameBySerie(sourceOrdercode, out string serieName))
            {
               serieIdTarget = GetSerieIdBySerie(serieName);
               break;
            }
         }
         return serieIdTarget;
      }
      /// <summary>
      /// The first helper that maps the code to an original serie wins. With no match, the
      /// inherited OrigSerie is used, but only when CurrentSerie is set. If the result is still
      /// empty, NotSupportedException aborts the conversion. The value may be the marker
      /// "TAKE_ORIGINAL", which GetCompleteSourceOrderCode passes straight through.
      /// </summary>
      protected override string GetOrigSerie(string sourceOrdercode)
      {
         string origSerie = string.Empty;
         foreach (IConverterHelper converterHelper in ConverterHelpers)
         {
            if (converterHelper.TryGetOrigSerieBySerie(sourceOrdercode, out string localOrigSerie))
            {
               origSerie = localOrigSerie;
               break;
            }
         }

         if (origSerie == string.Empty && !string.IsNullOrEmpty(CurrentSerie))
         {
            origSerie = OrigSerie;
         }

         if (origSerie == string.Empty)
            throw new NotSupportedException();

         return origSerie;
      }

      /// <summary>
      /// Override entry point; the cast throws InvalidCastException when target is not a
      /// GenericProductData.
      /// </summary>
      protected override void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, Core.Model.Positions.IProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
      {
         ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, (GenericProductData)target, souvenirBag);
      }
      /// <summary>
      /// Updates the target order code from the legacy code, copies the legacy XML data into the
      /// business object, records the outcome in souvenirBag and hands the resulting order code
      /// back through sourceOrdercode.
      /// </summary>
      protected void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, GenericProductData target, List<AbstractProjectItemConverter.ConversionEvent> souvenirBag)
      {
         ITranslatingService translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
         IProjectService projectService = ServiceLocator.Current.GetInstance<IProjectService>();
         // Calculation state is held at BeforeChange while the order code and properties change
         // and is set to Clear afterwards. RetrieveDataObject sets the same pair again inside this
         // span.
         target.Business.SetCalculationState(CalculationState.BeforeChange);

         projectService.GetDataById<Core.Model.Positions.IData>(item.Id);

         bool hasconversionPossibilities = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, (Core.Model.OC.OrderCode)target.OrderCode, out string sourceSerieText);
         RetrieveDataObject(target.Business, sourceXmlDocument, ref target);

         target.Business.SetCalculationState(CalculationState.Clear);

         string message = string.Empty;
         // An event is added only when MultipleVersionConversion is off and the order code
         // changed. InformationConverted is used if UpdateTargetOrdercode reported conversion
         // possibilities; otherwise NoPossibleConversion is used, with a translated removal notice
         // in place of the converted code. Unchanged codes add no event.
         if (hasconversionPossibilities && !MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
         {
            souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
            {
               eventType = AbstractProjectItemConverter.ConversionEventType.InformationConverted,
               id = item.Id,
               title = ((ProductItem)item).Title,
               originalOrdercode = OrigOrderCode,
               convertedOrdercode = target.OrderCode.CurrentPresentation,
               message = message
            });
         }
         else
         {
            if (!MultipleVersionConversion && !string.Equals(OrigOrderCode, target.OrderCode.CurrentPresentation))
            {
               souvenirBag.Add(new AbstractProjectItemConverter.ConversionEvent
               {
                  eventType = AbstractProjectItemConverter.ConversionEventType.NoPossibleConversion,
                  id = item.Id,
                  title = ((ProductItem)item).Title,
                  originalOrdercode = sourceOrdercode,
                  convertedOrdercode = translatingService.Translate("conversion not possible, position will be removed"),
                  message = message
               });
            }
         }


         // The caller's variable now holds the converted presentation, so later steps continue
         // from it.
         sourceOrdercode = target.OrderCode.CurrentPresentation;
      }
      /// <summary>
      /// Rebuilds the legacy order code on a fresh order code of the original serie. It strips the
      /// alias, splits the rest at OrigOCSeparator, and for each relevant (part, option) reference
      /// matches the matching source piece against the option's signatures. Each matched signature
      /// becomes the option's current value and its text is cut from the front of that source
      /// piece. Options with no match get their default signature. The result is kept in
      /// _origOrderCode and its unmodified presentation is returned.
      /// </summary>
      protected override string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
      {
         string action = System.Reflection.MethodBase.GetCurrentMethod().Name;
         Log.Debug(
             "  {0}.{1}: START {2}",
             LogTypeName,
             action,
             sourceProductItemOrderCode);
         // Keeps the complete code, because sourceProductItemOrderCode is overwritten at the alias
         // removal below and CompleteAliasName needs the full text.
         string fullSourceOrderCode = (string)sourceProductItemOrderCode.Clone();
         Core.Model.IOC.IOrderCode targetOrderCode;
         string origSerie = string.Empty;
         origSerie = GetOrigSerie(sourceProductItemOrderCode);
         // This marker bypasses the rebuild and is returned unchanged for the caller to handle.
         if (origSerie == "TAKE_ORIGINAL")
         {
            return "TAKE_ORIGINAL";
         }

         targetOrderCode = Core.Service.OCService.GetInstance().GetOrdercode(origSerie, true, true, false);
         // Same object as targetOrderCode, cast to the concrete type for the SyntaxParser and for
         // CompleteAliasName.
         Core.Model.OC.OrderCode bl = (Core.Model.OC.OrderCode)targetOrderCode;
         sourceProductItemOrderCode = RemoveSerieNameFromOC(sourceProductItemOrderCode, targetOrderCode);
         char[] separator = OrigOCSeparator;
         List<string> originalOCParts = new List<string>(sourceProductItemOrderCode.Split(separator));

         bool hit = false;
         int sourceOCPartIdx = -1;
         Core.SyntaxParser syntaxParser = new Core.SyntaxParser();
         // For "QL-WE-EO/..." the identifier is "QL-WE" and "WE" becomes part 01 option 01. An
         // identifier without a '-' (empty when CompleteAliasName finds no QL alias) makes
         // Split('-')[1] throw IndexOutOfRangeException.
         string identifiere = CompleteAliasName(fullSourceOrderCode, bl, true);
         bl.GetPart("01").GetOption("01").SetCurrent(identifiere.Split('-')[1]);
         // The connection is the text of the first remaining part before any '-'. It chooses which
         // extra options GetPossibleRelevantOptonReferences adds.
         string connection = originalOCParts[0].Split('-')[0];
         // References are handled in list order. Several options can draw on the same source
         // piece, and each successful match consumes text from its front, so the order decides
         // which option sees which text.
         foreach (Core.Model.OC.OrderCodeOptionReference potentialRelevantOptionReference in GetPossibleRelevantOptonReferences(identifiere, connection, bl))
         {
            string targetPart = potentialRelevantOptionReference.PartKey;
            // Part Index is 1-based while originalOCParts is 0-based, so part Index 2 reads
            // originalOCParts[1].
            sourceOCPartIdx = ((CYSADEX.Core.Model.OC.OrderCodePart)targetOrderCode.GetPart(targetPart)).Index - 1;

            string targetOptionKey = string.Empty;
            targetOptionKey = potentialRelevantOptionReference.OptionKey;

            IOrderCodeOption targetOption = targetOrderCode.GetPart(targetPart).GetOption(targetOptionKey);
            // Reset for each option, so a match on one option never suppresses the default for the
            // next.
            hit = false;
            Log.Debug("     targetPart {0},  targetOption:  {1}", targetPart, targetOption);


            // Signatures are tried in order and the first match ends the loop.
            foreach (ISignature signature in targetOption.GetSignatures())
            {
               targetOptionKey = targetOption.Key;
               // With a PostCharacter, the source piece is split at its first character and only
               // the leading piece is compared. Without one, the whole piece is compared.
               string postCharacter = ((Core.Model.OC.SegmentView)targetOption).PostCharacter;
               List<string> ocParts = new List<string>();
               Log.Debug("         Signature: {0}", signature.Presentation);

               if (sourceOCPartIdx < originalOCParts.Count)
               {
                  if (!string.IsNullOrEmpty(postCharacter))
                  {
                     if (targetPart.Equals("02"))
                     {
                        // Only for part "02", every '-' in the source piece becomes 'x' before
                        // splitting, and this change stays in originalOCParts for later options.
                        // For example, "300-200" becomes "300x200".
                        originalOCParts[sourceOCPartIdx] = originalOCParts[sourceOCPartIdx].Replace("-", "x");
                     }
                     foreach (string ocPart in originalOCParts[sourceOCPartIdx].Split(postCharacter[0]))
                     {
                        ocParts.Add(ocPart);
                     }
                  }
                  else
                  {
                     ocParts.Add(originalOCParts[sourceOCPartIdx]);
                  }
               }
               // Empty only when the part index lies beyond the source parts. The loop ends with
               // hit still false, so the default signature is applied below.
               if (ocParts.Count == 0)
               {
                  break;
               }
               // Exact key match: the presentation is evaluated against the current state of bl,
               // then the key plus its post character is removed from the front of the source
               // piece. With key "EO" and post character "_", "EO_300" leaves "300". A bare "EO"
               // is shorter than "EO_", so only "EO" is removed, leaving "".
               if (ocParts[0].Equals(signature.SignaturKey))
               {
                  string signaturecontent = syntaxParser.EvaluatePresentation(signature.Presentation, bl);
                  bl.GetPart(targetPart).GetOption(targetOptionKey).SetCurrent(signaturecontent);
                  string signatureStringToRemove = string.Format("{0}{1}", signature.SignaturKey, postCharacter);
                  if (originalOCParts[sourceOCPartIdx].Length < signatureStringToRemove.Length)
                  {
                     signatureStringToRemove = signature.SignaturKey;
                  }
                  originalOCParts[sourceOCPartIdx] = originalOCParts[sourceOCPartIdx].Substring(signatureStringToRemove.Length, originalOCParts[sourceOCPartIdx].Length - (signatureStringToRemove.Length));
                  hit = true;
                  Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature.Presentation, targetPart, targetOptionKey);
                  Log.Debug("     TargetOC is now: {0}", bl.CurrentPresentation);
               }
               else if (signature.SignaturKey.StartsWith("Regex:"))
               {
                  Regex regexExpression = new Regex(signature.SignaturKey.Replace("Regex:", string.Empty));
                  MatchCollection matches = regexExpression.Matches(ocParts[0]);
                  if (matches.Count > 0)
                  {
                     if (signature.Presentation != null)
                     {
                        // A presentation identical to the key means the matched text itself is the
                        // value. Otherwise the presentation is evaluated through the SyntaxParser.
                        // In both cases the match plus post character is cut from the front,
                        // falling back to just the match when the piece is too short.
                        if (signature.Presentation.Equals(signature.SignaturKey))
                        {
                           bl.GetPart(targetPart).GetOption(targetOptionKey).SetCurrentSignatureValue(matches[0].Value, true);
                           string signatureStringToRemove = string.Format("{0}{1}", matches[0].Value, postCharacter);
                           if (originalOCParts[sourceOCPartIdx].Length < signatureStringToRemove.Length)
                           {
                              signatureStringToRemove = matches[0].Value;
                           }
                           originalOCParts[sourceOCPartIdx] = originalOCParts[sourceOCPartIdx].Substring(signatureStringToRemove.Length, originalOCParts[sourceOCPartIdx].Length - (signatureStringToRemove.Length));
                           Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", matches[0].Value, targetPart, targetOptionKey);
                           Log.Debug("     TargetOC is now: {0}", bl.CurrentPresentation);
                        }
                        else
                        {
                           string signaturecontent = syntaxParser.EvaluatePresentation(signature.Presentation, bl);
                           bl.GetPart(targetPart).GetOption(targetOptionKey).SetCurrentSignatureValue(signaturecontent, true);
                           string signatureStringToRemove = string.Format("{0}{1}", matches[0].Value, postCharacter);
                           if (originalOCParts[sourceOCPartIdx].Length < signatureStringToRemove.Length)
                           {
                              signatureStringToRemove = matches[0].Value;
                           }
                           originalOCParts[sourceOCPartIdx] = originalOCParts[sourceOCPartIdx].Substring(signatureStringToRemove.Length, originalOCParts[sourceOCPartIdx].Length - (signatureStringToRemove.Length));
                           Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature.Presentation, targetPart, targetOptionKey);
                           Log.Debug("     TargetOC is now: {0}", bl.CurrentPresentation);
                        }
                     }
                     else
                     {
                        // A regex signature with no presentation sets an empty value and leaves
                        // the source piece unconsumed.
                        bl.GetPart(targetPart).GetOption(targetOptionKey).SetCurrentSignatureValue(string.Empty, true);
                        Log.Debug("     Signature: {0} was set in Part{1}, Option{2}", signature.Presentation, targetPart, targetOptionKey);
                        Log.Debug("     TargetOC is now: {0}", bl.CurrentPresentation);
                     }
                     // A regex match ends the signature loop right away; an exact match ends it
                     // through the hit check below.
                     hit = true;
                     break;
                  }
               }
               if (hit)
               {
                  break;
               }
               if (hit)
               {
                  break;
               }
            }

            // No signature matched, or the source had no piece for this part, so the option falls
            // back to its DefaultSignature key.
            if (!hit)
            {
               ISignature defaultsignature = targetOption.GetSignatures().DefaultSignature;
               bl.GetPart(targetPart).GetOption(targetOptionKey).SetCurrent(defaultsignature.SignaturKey);
            }

            Log.Debug("     {0}.{1} successfull.  Target OC is :  {2} ", LogTypeName, action, bl.CurrentPresentationUnmodified);
         }
         Log.Debug("     _origOrderCode set to : {0}", bl.CurrentPresentation);
         // Read later by GetVersionNumberToUpgrade, which passes it to CompleteAliasName.
         _origOrderCode = bl;
         Log.Debug(
            "  {0}.{1}: FINISH", LogTypeName, action);
         return bl.CurrentPresentationUnmodified;
      }
      /// <summary>
      /// Returns, in ascending order, the versions newer than the item's current one, and sets
      /// CurrentSerie to the serie of the current version. With no SerieAlias, versions come from
      /// the alias derived from the source order code plus the "QL-xx" entry, starting from
      /// "1.0.0". Otherwise they come from SerieAlias, and the version is read from the XML.
      /// </summary>
      protected override IEnumerable<string> GetVersionNumberToUpgrade(Core.IProductItem sourceProductItem, out Dictionary<CYSADEX.Data.Models.SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
      {
         string action = System.Reflection.MethodBase.GetCurrentMethod().Name;
         Log.Debug(
            "  {0}.{1}: START",
            LogTypeName,
            action
         );
         // Start version for the alias-less path; the other path replaces it with the version read
         // from the XML.
         string ocVersion = "1.0.0";
         IEnumerable<string> versionsTarget = new string[0];

         if (string.IsNullOrEmpty(SerieAlias))
         {
            string localOrigSerie = GetOrigSerie(sourceProductItem.OrderCode);
            ISerieRepository serieRepository = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var where = new AndCondition(
                              new LikeCondition(CYSADEX.Data.Models.SerieLegacy.Column.Serie, localOrigSerie),
                              new NotNullCondition(CYSADEX.Data.Models.SerieLegacy.Column.SerieAlias)
                              );

            // Single throws unless exactly one serie row matches the original serie and has an
            // alias.
            string serieAlias = serieRepository.Where(where).Select(s => s.SerieAlias).Single();

            // Alias such as "QL-WE", taken from the source code; the ?. in CompleteAliasName
            // tolerates a null _origOrderCode.
            serieAlias = CompleteAliasName(sourceProductItem.OrderCode, _origOrderCode, true);

            versionsToUpgrade = TryGetSerieByAlias(serieAlias);
            // The "QL-xx" entry is added to the same dictionary. An empty result yields a default
            // pair with a null key, and Dictionary.Add then throws ArgumentNullException; a key
            // already present throws ArgumentException.
            KeyValuePair<CYSADEX.Data.Models.SerieLegacy, string> itemToAdd = TryGetSerieByAlias("QL-xx").FirstOrDefault();
            versionsToUpgrade.Add(itemToAdd.Key, itemToAdd.Value);
         }
         else
         {
            ocVersion = GetOcVersion(sourceXmlDocument);
            versionsToUpgrade = TryGetSerieByAlias(SerieAlias);
         }


         // Exactly one entry must carry the current version, or Single throws. Version equality
         // counts components, so "1.0" does not equal "1.0.0".
         CurrentSerie = versionsToUpgrade.Where(vers => Version.Parse(vers.Value) == Version.Parse(ocVersion)).Select(vers => vers.Key.SerieText).Single();

         if (versionsToUpgrade.Count > 0)
         {
            // Deferred query: versions strictly greater than ocVersion, in ascending order. With
            // 1.0.0, 1.1.0 and 2.0.0 and ocVersion 1.0.0, it yields 1.1.0 then 2.0.0. It is
            // evaluated again each time it is enumerated.
            versionsTarget =
               from vers in versionsToUpgrade
               where Version.Parse(vers.Value) > Version.Parse(ocVersion)
               orderby Version.Parse(vers.Value)
               select vers.Value;
            foreach (string u in versionsTarget)
            {
               if (writeOutputData)
               {
                  Console.Write("GetVersionNumberToUpgrade result: " + u + "\n");
               }
               Log.Debug(" GetVersionNumberToUpgrade result: {0} ", u);
            }
         }
         Log.Debug(
            "  {0}.{1}: FINISH",
            LogTypeName,
            action
         );
         return versionsTarget;

      }
      /// <summary>
      /// Reads the legacy calculation inputs from the XML by element path, converts them with
      /// _CurrentMetric and writes them into the technical properties that the stored strategy
      /// uses. Any exception is swallowed. Assignments made before the failure remain, and the
      /// calculation state is still set to Clear at the end.
      /// </summary>
      protected virtual void RetrieveDataObject(IProduct targetProduct, XDocument sourceXmlDocument, ref GenericProductData target)
      {
         target.Business.SetCalculationState(CalculationState.BeforeChange);
         try
         {
            // Must come before every SetTarget call in this method.
            _CurrentMetric = new clsUnits(GetCurrentMetric());

            // Menge
            target.Quantity = (int)GetDoubleValue(sourceXmlDocument, new[] { "_Quantity" });

            // Selects the switch case below. A strategy that no case names leaves StrategyId and
            // all properties unchanged.
            string strategy = GetStringValue(sourceXmlDocument, new[] { "m_Strategy" });
            //No identification needed

            // tZ
            double airFlowTempupperLimit = GetDoubleValue(sourceXmlDocument, new[] { "m_tZL", "_Value" });

            // tR
            double roomTemp = GetDoubleValue(sourceXmlDocument, new[] { "m_tR", "_Value" });

            // tAL
            double airFlowTemLowerLimit = GetDoubleValue(sourceXmlDocument, new[] { "m_tAL", "_Value" });
            // Volumeflow

            double roomVolumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "m_VolumeflowRoom", "_Value" });

            //QuantityCalculation
            int quantityCalculation = (int)GetDoubleValue(sourceXmlDocument, new[] { "_QuantityForCalculation" });
            GetBooleanValue(sourceXmlDocument, new[] { "m_SideBySideCalculation" });

            double roomSide1 = GetDoubleValue(sourceXmlDocument, new[] { "m_RoomSide1", "_Value" });
            double roomSide2 = GetDoubleValue(sourceXmlDocument, new[] { "m_RoomSide2", "_Value" });
            double roomHeight = GetDoubleValue(sourceXmlDocument, new[] { "m_RoomHeight", "_Value" });

            double temperatureDiffernece = GetDoubleValue(sourceXmlDocument, new[] { "m_tRtB", "_Value" });

            // Each case sets its own StrategyId and writes a different set of properties. A
            // property id missing from TechnicalPropertiesByIdDict throws KeyNotFoundException,
            // which the outer catch swallows, so later properties stay unset.
            switch (strategy)
            {
               case "Product":
                  target.Business.StrategyId = Guid.Parse("3b9abd45-e243-4096-bf19-dde80b0c3401");
                  // Read only in this case because no other strategy uses it.
                  double volumeFlow = GetDoubleValue(sourceXmlDocument, new[] { "_Volumeflow", "_Value" });
                  SetTarget(volumeFlow, clsUnits.eUnit.eUVolflow, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
                  SetTarget(airFlowTempupperLimit, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                  SetTarget(roomTemp, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);
                                    
                  break;
               case "Strategy1":
                  target.Business.StrategyId = Guid.Parse("2f83e430-f461-4f6e-ba19-d0a5e1bdcbeb");
                  SetTarget(roomVolumeFlow, clsUnits.eUnit.eUVolflow,  targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1")]);
                  SetTarget(quantityCalculation, clsUnits.eUnit.eUnone, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);
                  SetTarget(airFlowTempupperLimit, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                  SetTarget(roomTemp, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);
                  SetTarget(roomSide1, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                  SetTarget(roomSide2, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                  SetTarget(roomHeight, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);
                  break;
               case "Strategy2":
                  target.Business.StrategyId = Guid.Parse("572fee6b-f9be-48f5-ac72-87fab2f08e37");
                  SetTarget(roomVolumeFlow, clsUnits.eUnit.eUVolflow, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("f5115b36-fd67-46c3-872c-063f26aeb9b1")]);
                  SetTarget(quantityCalculation, clsUnits.eUnit.eUnone, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);
                  SetTarget(airFlowTempupperLimit, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                  SetTarget(roomSide1, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                  SetTarget(roomSide2, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                  SetTarget(roomHeight, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);
                  // The value is negated before conversion, so 3 is stored as -3 in the target
                  // unit.
                  SetTarget(temperatureDiffernece * -1d, clsUnits.eUnit.eDeltaK, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("754a3c78-c46f-44ac-8e52-5a29cdbbd891")]);

                  break;

               case "Strategy3":
                  // Read only in this case; it is negated before conversion like the temperature
                  // difference in Strategy2.
                  double specificPower = GetDoubleValue(sourceXmlDocument, new[] { "m_SpecificPower", "_Value" });
                  target.Business.StrategyId = Guid.Parse("e357735e-0c98-49d7-8680-fd9822124da5");
                  SetTarget(specificPower * -1d, clsUnits.eUnit.eUPower, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("21ec0c68-6b5b-4605-b809-71693e536637")]);
                  SetTarget(quantityCalculation, clsUnits.eUnit.eUnone, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("682664f8-0755-48e7-bb09-8cd896365247")]);
                  SetTarget(airFlowTempupperLimit, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("4c8a014a-268b-4293-9def-260a63510dd2")]);
                  SetTarget(roomTemp, clsUnits.eUnit.eUDelta, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("fe292416-d526-469e-bda0-0858aef83e1b")]);
                  SetTarget(roomSide1, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("ecf1d861-6718-4a83-afa5-95d1b6627614")]);
                  SetTarget(roomSide2, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("5a30a44a-c6a9-401a-86c3-88f573cb6b63")]);
                  SetTarget(roomHeight, clsUnits.eUnit.eUDist, targetProduct.TechnicalPropertiesByIdDict[Guid.Parse("d95663d6-3aa0-4bcc-a8ef-2172b0df2595")]);
                  break;
            }
         }
         catch (Exception)
         {
         }

         target.Business.SetCalculationState(CalculationState.Clear);
      }

      /// <summary>
      /// Parses a unit string, stores its canonical form on the property and stores the value
      /// unchanged. It differs from SetTarget, which converts the value and leaves the unit alone.
      /// </summary>
      protected void SetTarget_(double sourceValue, string sourceUnit, ITechnicalProperty targetProperty)
      {
         TechnicalProperty tps = (TechnicalProperty)targetProperty;
         PhysicalMeasure.Unit sourceObject = UnitsHelper.CreateUnitFromString(sourceUnit);
         tps.Unit = sourceObject.UnitString();
         tps.Value = sourceValue;
      }
      /// <summary>
      /// Converts the value from the given unit through _CurrentMetric and leaves the property's
      /// unit untouched.
      /// </summary>
      public override void SetTarget(double sourceValue, clsUnits.eUnit sourceUnit, ITechnicalProperty targetProperty)
      {
         ((TechnicalProperty)targetProperty).Value = _CurrentMetric.Value(sourceValue, sourceUnit);
      }

      /// <summary>
      /// Reads the system-of-units shortcut from the unsaved unit settings. Any exception, such as
      /// a missing settings service, returns the fixed fallback shortcut instead.
      /// </summary>
      protected string GetCurrentMetric()
      {
         try
         {
            ISettingsService settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            return (settingsService.GetUnsavedSettings<SettingsUnitsData>(null).SystemOfUnitsShortCut);
         }
         catch (Exception)
         {
            return "DE_lps";
         }
      }
      #endregion Protected Methods
      /// <summary>
      /// Removes the alias with its trailing '-', such as "QL-WE-", wherever it occurs in the code.
      /// Replace removes every occurrence, and an empty alias makes string.Replace throw
      /// ArgumentException.
      /// </summary>
      protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
      {
         string preCharacter = origOC.GetPart("01").GetOptions()[0].PreCharacter;
         string removeString = string.Empty;
         removeString = CompleteAliasName(sourceOrdercode, origOC, false);
         sourceOrdercode = sourceOrdercode.Replace(removeString, string.Empty);
         return sourceOrdercode;
      }

      /// <summary>
      /// Builds the two-segment alias from the text before the first '/'. "QL-WE-EO/300" gives
      /// "QL-WE", or "QL-WE-" when trimmEnd is false. It returns empty unless the code starts with
      /// "QL-" or origOC has alias "QL-xx", and a code with no '-' makes idMaterial[1] throw.
      /// </summary>
      private string CompleteAliasName(string sourceOrdercode, IOrderCode origOC, bool trimmEnd)
      {
         string identifier = string.Empty;
         if (origOC?.SerieAlias == "QL-xx" || sourceOrdercode.StartsWith("QL-"))
         {
            string[] idMaterial = sourceOrdercode.Split('/')[0].Split('-');
            identifier = string.Format("{0}-{1}{2}", idMaterial[0], idMaterial[1], trimmEnd ? "" : "-");
         }
         return identifier;
      }
      /// <summary>
      /// Returns the ordered (part, option) references that GetCompleteSourceOrderCode fills from
      /// the legacy code. The set depends on the identifier and, for some identifiers, on the
      /// connection. Every identifier, including unknown ones, ends with the same parts 03 to 06.
      /// </summary>
      private static List<Core.Model.OC.OrderCodeOptionReference> GetPossibleRelevantOptonReferences(string identifier, string connection,
         Core.Model.OC.OrderCode targetOrderCode)
      {
         List<Core.Model.OC.OrderCodeOptionReference> optionReferences = new List<Core.Model.OC.OrderCodeOptionReference>();
         switch (identifier)
         {
            case "QL-WE":
            case "QL-WH":
            case "QL-WV":
            case "QL-WS":
               {
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "05"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "04"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "03"));
                  // EO/EU connections add options 04 and 05 of part 02, and RO/RU add 06 and 07.
                  // Any other connection adds neither pair.
                  if (new[] { "EO", "EU" }.Contains(connection))
                  {
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "04"));
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "05"));
                  }
                  else if (new[] { "RO", "RU" }.Contains(connection))
                  {
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "06"));
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "07"));
                  }
                  break;
               }
            case "QL-WF":
               {
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "04"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "03"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "04"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "05"));
                  break;
               }
            case "QL-WFM":
               {
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "03"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "04"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "03"));
                  if (new[] { "EO", "EU" }.Contains(connection))
                  {
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "04"));
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "05"));
                  }
                  break;
               }
            case "QL-WQT":
               {
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "05"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "03"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "03"));
                  // Only RO adds the extra pair here; RU does not.
                  if (new[] { "RO" }.Contains(connection))
                  {
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "06"));
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "07"));
                  }
                  break;
               }
            case "QL-WFT":
               {
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "03"));
                  // This case tests for "E" rather than "EO"/"EU".
                  if (new[] { "E" }.Contains(connection))
                  {
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "04"));
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "05"));
                  }
                  else
                  if (new[] { "RO", "RU" }.Contains(connection))
                  {
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "06"));
                     optionReferences.Add(new Core.Model.OC.OrderCodeOptionReference("02", "07"));
                  }
                  break;
               }
            case "QL-WR":
               {
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "05"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "04"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "06"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "07"));
                  break;
               }
            case "QL-BE":
               {

                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("01", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "01"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "02"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "03"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "06"));
                  optionReferences.Add(
                     new Core.Model.OC.OrderCodeOptionReference("02", "07"));

                  // Side effect on the passed order code: option 06 of part 01 and whole parts 03
                  // and 04 are marked not relevant for generic conversion. References into parts
                  // 03 and 04 are still added by the common tail below.
                  targetOrderCode.GetPart("01").GetOption("06").SetGenConvRelevant(false);
                  targetOrderCode.GetPart("03").SetGenConvRelevant(false);
                  targetOrderCode.GetPart("04").SetGenConvRelevant(false);

                  break;
               }
         }
         // Common tail appended for every identifier.
         optionReferences.Add(
            new Core.Model.OC.OrderCodeOptionReference("03", "01"));
         optionReferences.Add(
            new Core.Model.OC.OrderCodeOptionReference("04", "01"));
         optionReferences.Add(
            new Core.Model.OC.OrderCodeOptionReference("05", "01"));
         optionReferences.Add(
            new Core.Model.OC.OrderCodeOptionReference("05", "02"));
         optionReferences.Add(
            new Core.Model.OC.OrderCodeOptionReference("06", "01"));
         return optionReferences;
      }
   }
}
