/*
 * Converts an air grille result read from an XML document into generic product data. It reads
 * named values and writes them to technical properties keyed by fixed GUIDs. It builds on the air
 * diffuser converter and adds the grille helper to the inherited ConverterHelpers when
 * constructed. The sign of the temperature difference chooses the strategy and its property, and
 * the ceiling-effect flag and the two distances set two yes/no properties.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using System.Collections.Generic;
using System.Xml.Linq;
using Tools.Interchange;
using CYSADEX.Core.Services;
using System;
using System.Diagnostics.CodeAnalysis;
using CommonServiceLocator;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;


namespace CYSADEX.Productgroup.GenericAdapter.Converter;

[ExcludeFromCodeCoverage]
public class AirGrillesToGenericConverter : AirDiffusersToGenericConverter
{
    public AirGrillesToGenericConverter()
    {
        // Adds the grille helper to the inherited list, so grille codes get a helper next to
        // whatever the base constructor registered.
        ConverterHelpers.Add(new AirGrillesConverterHelper());
    }

    protected override void RetrieveDataObject(
        IDictionary<Guid, ITechnicalProperty> targetProperties,
        XDocument sourceXmlDocument,
        ref GenericProductData target
    )
    {
        // Any exception, including a missing GUID key in targetProperties, stops the remaining
        // steps. Values already written stay, and the caller sees no error.
        try
        {
            dd = new clsUnits(GetCurrentMetric());

            // Number of air grilles
            target.Quantity = (int)GetDoubleValue(sourceXmlDocument, new[] { "Quantity" });
            // Intake temp diff

            var vLMaxColdDraft = GetDoubleValue(sourceXmlDocument, ["_deltaTemperatureZ", "_Value"]);

            // A value of zero or below selects the first strategy and property. Example: 0 goes
            // here, while 4 takes the else branch with the other strategy and property.
            if (vLMaxColdDraft <= 0)
            {
                target.Business.StrategyId = Guid.Parse("ec9ef3e3-dfea-461c-8065-d214caeb2e1f");
                SetTarget(vLMaxColdDraft, clsUnits.eUnit.iUandAL_DeltaTK, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);
            }
            else
            {
                SetTarget(vLMaxColdDraft, clsUnits.eUnit.iUandAL_DeltaTK, targetProperties[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
                target.Business.StrategyId = Guid.Parse("e62c66f9-ad48-4441-9334-a6a608469338");
            }
            var vLFlowqval = GetDoubleValue(sourceXmlDocument, ["_airVolumeflow", "_Value"]);
            SetTarget(vLFlowqval, clsUnits.eUnit.iQNormVal, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);

            var vLIAVIncreaseL = GetDoubleValue(sourceXmlDocument, ["_DistanceL", "_Value"]);          
            SetTarget(vLIAVIncreaseL, clsUnits.eUnit.iGridSmallL, targetProperties[Guid.Parse("b286c22f-cd38-455b-a5c3-ccf6c08255d7")]);

            var vLIAVIncreaseLB = GetDoubleValue(sourceXmlDocument, ["_DistanceB", "_Value"]);            
            var vLCI = GetStringValue(sourceXmlDocument, ["_withCeilingEffect"]);
            // The flag is first reset to 0 so that it has a value when the condition below is
            // false.
            SetTarget(0, clsUnits.eUnit.iNA, targetProperties[Guid.Parse("15b96a09-f798-42f8-8106-c9f5ea1daf19")]);
            
            // Set to 1 only without ceiling effect and when 15% of L exceeds B. Example: L 10, B 1
            // gives 1.5 > 1, so 1; with B 2 it stays 0.
            if (vLCI == "false" && vLIAVIncreaseL * 0.15 > vLIAVIncreaseLB)
            {
                SetTarget(1, clsUnits.eUnit.iNA, targetProperties[Guid.Parse("15b96a09-f798-42f8-8106-c9f5ea1daf19")]);
            }          

            // Exact, case-sensitive match, so "True" or a missing value writes 0.
            SetTarget(vLCI.Equals("true") ? 1 : 0, clsUnits.eUnit.iNA, targetProperties[Guid.Parse("80a1e7f7-ea42-4d6f-84b8-4688998bf3ed")]);
        }
        catch (Exception)
        {
        }
    }
}
