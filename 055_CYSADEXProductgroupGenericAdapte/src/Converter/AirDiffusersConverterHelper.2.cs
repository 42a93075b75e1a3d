/*
 * Maps an air-diffuser order code, by its leading letters, to two series strings.
 * TryGetSerieNameBySerie gives a target series name and TryGetOrigSerieBySerie gives a source
 * series string. Several VSD and ADD cases depend on the project's market-area country.
 * GetProjectCountry and GetOrigSerieDueToMarketArea read that country from the units settings
 * through the service locator, so the settings service must be registered before those branches
 * run. Longer prefixes are tested inside or ahead of shorter ones with the same start, so the
 * order of the branches decides the result. GetSerieName returns the order code's series alias
 * unchanged.
 */
using CommonServiceLocator;

using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;

using System;
using System.Linq;
using System.Runtime.CompilerServices;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
	internal partial class AirDiffusersConverterHelper : IConverterHelper
	{
		internal AirDiffusersConverterHelper()
		{
		}

		/// <summary>
		/// Returns true for every recognised prefix, including codes mapped to "DISCONTINUED", so
		/// callers must check the output as well as the result. orderCode must not be null, because
		/// StartsWith is called on it directly.
		/// </summary>
		public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
		{
			bool result = true;
			if (orderCode.StartsWith("AIRNAMIC"))
			{
				targetSerie = "AIRNAMIC-2014";
			}
			else if (orderCode.StartsWith("ADLQ"))
			{
				targetSerie = "ADLQ-AK-2014";
			}
			else if (orderCode.StartsWith("ADLR"))
			{
				targetSerie = "ADLR-2014";
			}
			else if (orderCode.StartsWith("ADD"))
			{
				targetSerie = "ADD-2014";
			}
			else if (orderCode.StartsWith("AF"))
			{
				targetSerie = "AF-2014";
			}
			else if (orderCode.StartsWith("AH"))
			{
				targetSerie = "AH-2014";
			}
			else if (orderCode.StartsWith("ASL"))
			{
				targetSerie = "ASL-2014";
			}
			else if (orderCode.StartsWith("AT"))
			{
				targetSerie = "AT-2014";
			}
			else if (orderCode.StartsWith("AWT"))
			{
				targetSerie = "AWT-2014";
			}
			else if (orderCode.StartsWith("DCS"))
			{
				targetSerie = "DCS-2014";
			}
			else if (orderCode.StartsWith("DLQ"))
			{
				// DLQL shares the DLQ start, so it is split off inside this branch: "DLQL..."
				// gives "DLQL-2014" and every other DLQ code gives "DLQ-2014".
				if (orderCode.StartsWith("DLQL"))
				{
					targetSerie = "DLQL-2014";
				}
				else
				{
					targetSerie = "DLQ-2014";
				}
			}
			else if (orderCode.StartsWith("FD"))
			{
				// FDE codes are reported as discontinued instead of falling into the general FD
				// series.
				if (orderCode.StartsWith("FDE"))
				{
					targetSerie = "DISCONTINUED";
				}
				else
				{
					targetSerie = "FD-2014";
				}
			}
			else if (orderCode.StartsWith("KS"))
			{
				targetSerie = "KS-2014";
			}
			else if (orderCode.StartsWith("RA"))
			{
				targetSerie = "RA-2014";
			}
			else if (orderCode.StartsWith("RFD"))
			{
				targetSerie = "RFD-2014";
			}
			else if (orderCode.StartsWith("SL"))
			{
				targetSerie = "SL-2014";
			}
			else if (orderCode.StartsWith("TDF"))
			{
				targetSerie = "TDF-2014";
			}
			else if (orderCode.StartsWith("TDV"))
			{
				targetSerie = "TDV-2014";
			}
			else if (orderCode.StartsWith("TR"))
			{
				if (orderCode.StartsWith("TRS"))
				{
					targetSerie = "TRS-2014";
				}
				else
				{
					targetSerie = "TR-2014";
				}
			}
			else if (orderCode.StartsWith("VAT"))
			{
				targetSerie = "VAT-2014";
			}
			else if (orderCode.StartsWith("VD"))
			{
				// The VDL, VDR and VDW sub-prefixes are tested first; only a VD code matching none
				// of them gets "VD-2014".
				if (orderCode.StartsWith("VDL"))
				{
					targetSerie = "VDL-2014";
				}
				else if (orderCode.StartsWith("VDR"))
				{
					targetSerie = "VDR-2014";
				}
				else if (orderCode.StartsWith("VDW"))
				{
					targetSerie = "VDW-2014";
				}
				else
				{
					targetSerie = "VD-2014";
				}
			}
			else if (orderCode.StartsWith("VSD15"))
			{
				// The country test searches for the country as a substring of this comma-separated
				// text, so "UK" matches because it appears inside it. EP codes are handled before
				// the country test and skip it entirely.
				string strFalseCondition = "Spain, UK, Portugal";
				if (orderCode.StartsWith("VSD15-EP"))
				{
					targetSerie = "VSD15-EP-2014";
				}
				else if (strFalseCondition.Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					targetSerie = "VSD15-2014";
				}
				else
				{
					targetSerie = "DISCONTINUED";
				}
			}
			else if (orderCode.StartsWith("VSD35"))
			{
				string strFalseCondition2 = "Spain, UK, APO, Australia, China, India, Portugal, United States";
				if (orderCode.StartsWith("VSD35-EP"))
				{
					targetSerie = "VSD35-EP-2014";
				}
				else if (strFalseCondition2.Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					targetSerie = "VSD35-2014";
				}
				else
				{
					targetSerie = "DISCONTINUED";
				}
			}
			else if (orderCode.StartsWith("VSD50"))
			{
				// Spain and UK get the separate _ES series, and the second list is consulted only
				// when the first does not match. For example, "India" gives "VSD50-2014" and a
				// country in neither list gives "DISCONTINUED".
				string strFalseCondition3 = "Spain, UK";
				string strFalseCondition4 = "APO, Australia, Brazil, China, India, Portugal, United States";
				if (orderCode.StartsWith("VSD50-EP"))
				{
					targetSerie = "VSD50-EP-2014";
				}
				else if (strFalseCondition3.Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					targetSerie = "VSD50_ES-2014";
				}
				else if (strFalseCondition4.Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					targetSerie = "VSD50-2014";
				}
				else
				{
					targetSerie = "DISCONTINUED";
				}
			}
			else if (orderCode.StartsWith("WD"))
			{
				targetSerie = "WD-2014";
			}
			else if (orderCode.StartsWith("XARTO"))
			{
				targetSerie = "XARTO-2014";
			}
			else
			{
				// No prefix matched, so the output is empty and the result is false.
				result = false;
				targetSerie = string.Empty;
			}
			return result;
		}

		/// <summary>
		/// Reads Marketarea4Country from the country object of the current units settings, fetching
		/// the settings again through the service locator on every call.
		/// </summary>
		private static string GetProjectCountry()
		{
			ServiceLocator.Current.GetInstance<INodeDescriptionRepository>();
			return ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>(null).CountryObject.Marketarea4Country;
		}

		/// <summary>
		/// Unlike the target mapping, success here depends only on whether origSerie ended up
		/// non-empty. "DISCONTINUED", "TAKE_ORIGINAL" and "NO_MORE_AVAILABLE_IN_MARKET_AREA"
		/// therefore all count as success.
		/// </summary>
		public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
		{
			origSerie = string.Empty;
			if (sourceOrdercode.StartsWith("AIRNAMIC"))
			{
				origSerie = "<2.3.0AIRNAMIC";
			}
			else if (sourceOrdercode.StartsWith("ADLR"))
			{
				origSerie = "<2.3.0ADLR";
			}
			else if (sourceOrdercode.StartsWith("ADD"))
			{
				// ADD has no country test in this method; GetOrigSerieDueToMarketArea decides the
				// result from the market area.
				origSerie = this.GetOrigSerieDueToMarketArea("ADD");
			}
			else if (sourceOrdercode.StartsWith("ADLQ"))
			{
				origSerie = "<2.3.0ADLQ";
			}
			else if (sourceOrdercode.StartsWith("AF"))
			{
				origSerie = "<2.3.0AF";
			}
			else if (sourceOrdercode.StartsWith("AH"))
			{
				origSerie = "<2.3.0AH";
			}
			else if (sourceOrdercode.StartsWith("ASL"))
			{
				origSerie = "<2.3.0ASL";
			}
			else if (sourceOrdercode.StartsWith("AT"))
			{
				origSerie = "<2.3.0AT";
			}
			else if (sourceOrdercode.StartsWith("AWT"))
			{
				origSerie = "<2.3.0AWT";
			}
			else if (sourceOrdercode.StartsWith("DCS"))
			{
				origSerie = "<2.3.0DCS";
			}
			else if (sourceOrdercode.StartsWith("DLQ"))
			{
				if (sourceOrdercode.StartsWith("DLQL"))
				{
					origSerie = "<2.3.0DLQL";
				}
				else
				{
					origSerie = "<2.3.0DLQ";
				}
			}
			else if (sourceOrdercode.StartsWith("FD"))
			{
				if (sourceOrdercode.StartsWith("FDE"))
				{
					origSerie = "DISCONTINUED";
				}
				else
				{
					origSerie = "<2.3.0FD";
				}
			}
			else if (sourceOrdercode.StartsWith("KS"))
			{
				// KS codes get the same "TAKE_ORIGINAL" marker as the final fallback.
				origSerie = "TAKE_ORIGINAL";
			}
			else if (sourceOrdercode.StartsWith("RA"))
			{
				origSerie = "<2.6.3RA";
			}
			else if (sourceOrdercode.StartsWith("RFD"))
			{
				origSerie = "<2.3.0RFD";
			}
			else if (sourceOrdercode.StartsWith("SL"))
			{
				origSerie = "<2.3.0SL";
			}
			else if (sourceOrdercode.StartsWith("TDF"))
			{
				origSerie = "<2.3.0TDF";
			}
			else if (sourceOrdercode.StartsWith("TDV"))
			{
				origSerie = "<2.3.0TDV";
			}
			else if (sourceOrdercode.StartsWith("TR"))
			{
				if (sourceOrdercode.StartsWith("TRS"))
				{
					origSerie = "<2.3.0TRS";
				}
				else
				{
					origSerie = "<2.3.0TR";
				}
			}
			else if (sourceOrdercode.StartsWith("VAT"))
			{
				origSerie = "<2.3.0VAT";
			}
			else if (sourceOrdercode.StartsWith("VD"))
			{
				if (sourceOrdercode.StartsWith("VDL"))
				{
					origSerie = "<2.3.0VDL";
				}
				else if (sourceOrdercode.StartsWith("VDR"))
				{
					origSerie = "<2.3.0VDR";
				}
				else if (sourceOrdercode.StartsWith("VDW"))
				{
					origSerie = "<2.3.0VDW";
				}
				else
				{
					origSerie = "<2.3.0VD";
				}
			}
			else if (sourceOrdercode.StartsWith("VSD15"))
			{
				// This method has no separate EP branch, so VSD15-EP codes go through the same
				// country test as other VSD15 codes.
				if ("Spain, UK, Portugal".Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					origSerie = "<2.3.0VSD15";
				}
				else
				{
					origSerie = "DISCONTINUED";
				}
			}
			else if (sourceOrdercode.StartsWith("VSD35"))
			{
				if ("Spain, UK, APO, Australia, China, India, Portugal, United States".Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					origSerie = "<2.3.0VSD35";
				}
				else
				{
					origSerie = "DISCONTINUED";
				}
			}
			else if (sourceOrdercode.StartsWith("VSD50"))
			{
				// This list joins both VSD50 country lists of the target mapping. A match goes on
				// to GetOrigSerieDueToMarketArea, which splits Spain and UK off into the _ES
				// variant.
				if ("Spain, UK, Portugal, APO, Australia, Brazil, China, India, United States".Contains(AirDiffusersConverterHelper.GetProjectCountry()))
				{
					origSerie = this.GetOrigSerieDueToMarketArea("VSD50");
				}
				else
				{
					origSerie = "DISCONTINUED";
				}
			}
			else if (sourceOrdercode.StartsWith("WD"))
			{
				origSerie = "<2.4.0WD";
			}
			else if (sourceOrdercode.StartsWith("XARTO"))
			{
				origSerie = "<2.3.0XARTO";
			}
			else if (sourceOrdercode.StartsWith("W-Q"))
			{
				// W-Q codes are discontinued. The earlier WD branch cannot catch them, because
				// their second character differs.
				origSerie = "DISCONTINUED";
			}
			else if (!sourceOrdercode.StartsWith("DUK") && !sourceOrdercode.StartsWith("TJN"))
			{
				// Every other code is taken as is, except DUK and TJN codes. Those leave origSerie
				// empty, so the method returns false.
				origSerie = "TAKE_ORIGINAL";
			}
			return !string.IsNullOrEmpty(origSerie);
		}

		public string GetSerieName(IOrderCode orderCode)
		{
			return orderCode.SerieAlias;
		}

		/// <summary>
		/// Refines a source series by market area using exact array equality, not the substring
		/// tests above. For "ADD", Brazil gives "&lt;2.3.0ADD" and any other country gives
		/// "NO_MORE_AVAILABLE_IN_MARKET_AREA". For "VSD50", Spain or UK gives "&lt;2.3.0VSD50_ES"
		/// and any other country gives "&lt;2.3.0VSD50".
		/// </summary>
		private string GetOrigSerieDueToMarketArea(string origSerie)
		{
			string marketarea4Country = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>(null).CountryObject.Marketarea4Country;
			// String.Clone returns the same instance. text keeps this value only for inputs
			// matching neither prefix, which are returned exactly as passed in.
			string text = (string)origSerie.Clone();
			if (origSerie.StartsWith("ADD"))
			{
				if (new string[]
				{
					"Brazil"
				}.Contains(marketarea4Country))
				{
					text = "<2.3.0ADD";
				}
				else
				{
					text = "NO_MORE_AVAILABLE_IN_MARKET_AREA";
				}
			}
			else if (origSerie.StartsWith("VSD50"))
			{
				if (new string[]
				{
					"Spain",
					"UK"
				}.Contains(marketarea4Country))
				{
					text = "<2.3.0VSD50_ES";
				}
				else
				{
					text = "<2.3.0VSD50";
				}
			}
			return text;
		}
	}
}
