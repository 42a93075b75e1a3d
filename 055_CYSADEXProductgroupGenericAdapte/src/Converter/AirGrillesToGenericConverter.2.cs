/*
 * Converts an air-grille source XML document into generic product data by reusing the air-diffuser
 * converter and adding the grille helper to its list of converter helpers. RetrieveDataObject
 * reads quantity, temperature difference, air volume flow, two distances and a ceiling-effect
 * flag. It writes these values with their units into the target property dictionary under fixed
 * GUID keys. The sign of the temperature difference also chooses the business strategy.
 */
using DevExpress.Utils.DPI;

using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Productgroup.GenericAdapter.Data;

using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Xml.Linq;

using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	public class AirGrillesToGenericConverter : AirDiffusersToGenericConverter
	{
		public AirGrillesToGenericConverter()
		{
			base.ConverterHelpers.Add(new AirGrillesConverterHelper());
		}

		protected override void RetrieveDataObject(IDictionary<Guid, ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
		{
			// Any exception ends the conversion silently. Values already written to target and to
			// the properties before the failure stay as set.
			try
			{
				this.cj = new clsUnits(base.GetCurrentMetric());
				// The cast truncates the double, so 2.9 becomes 2.
				target.Quantity = (int)base.GetDoubleValue(sourceXmlDocument, new string[]
				{
					"Quantity"
				});
				double doubleValue = base.GetDoubleValue(sourceXmlDocument, new string[]
				{
					"_deltaTemperatureZ",
					"_Value"
				});
				// A zero or negative temperature difference goes to a different target property
				// and strategy than a positive one.
				if (doubleValue <= 0.0)
				{
					target.Business.StrategyId = Guid.Parse("ec9ef3e3-dfea-461c-8065-d214caeb2e1f");
					this.SetTarget(doubleValue, clsUnits.eUnit.TemperatureDifference, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000007")]);
				}
				else
				{
					this.SetTarget(doubleValue, clsUnits.eUnit.TemperatureDifference, targetProperties[Guid.Parse("e19bb103-99bc-4d49-a691-6ac3a5f6503c")]);
					target.Business.StrategyId = Guid.Parse("e62c66f9-ad48-4441-9334-a6a608469338");
				}
				double doubleValue2 = base.GetDoubleValue(sourceXmlDocument, new string[]
				{
					"_airVolumeflow",
					"_Value"
				});
				this.SetTarget(doubleValue2, clsUnits.eUnit.AirFlow, targetProperties[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")]);
				double doubleValue3 = base.GetDoubleValue(sourceXmlDocument, new string[]
				{
					"_DistanceL",
					"_Value"
				});
				this.SetTarget(doubleValue3, clsUnits.eUnit.LengthM, targetProperties[Guid.Parse("b286c22f-cd38-455b-a5c3-ccf6c08255d7")]);
				double doubleValue4 = base.GetDoubleValue(sourceXmlDocument, new string[]
				{
					"_DistanceB",
					"_Value"
				});
				string stringValue = base.GetStringValue(sourceXmlDocument, new string[]
				{
					"_withCeilingEffect"
				});
				// The property is reset to 0 first, so it stays 0 whenever the condition below
				// fails. It becomes 1 only when the ceiling-effect text is exactly "false" and 15
				// % of distance L exceeds distance B. For example, L = 10 and B = 1 gives 1.5 > 1,
				// so 1; B = 2 gives 0.
				this.SetTarget(0.0, clsUnits.eUnit.Unknown, targetProperties[Guid.Parse("15b96a09-f798-42f8-8106-c9f5ea1daf19")]);
				if (stringValue == "false" && doubleValue3 * 0.15 > doubleValue4)
				{
					this.SetTarget(1.0, clsUnits.eUnit.Unknown, targetProperties[Guid.Parse("15b96a09-f798-42f8-8106-c9f5ea1daf19")]);
				}
				// The comparison is exact and case-sensitive, so only "true" gives 1, and "True"
				// gives 0.
				this.SetTarget((stringValue.Equals("true") ? 1 : 0), clsUnits.eUnit.Unknown, targetProperties[Guid.Parse("80a1e7f7-ea42-4d6f-84b8-4688998bf3ed")]);
			}
			catch (Exception)
			{
			}
		}
	}
}
