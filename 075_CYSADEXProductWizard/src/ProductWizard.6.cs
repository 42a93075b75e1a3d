/*
 * Looks up product types and unit variants for the product wizard. GetTypes starts from a fixed
 * table of 25 pairs of first-level option codes. It sends the caller's filters to the backend type
 * search and keeps only rows whose two option codes match a pair in that table. It then removes
 * duplicates in two grouping passes and returns one row per distinct combination. GetUnitVariants
 * passes its filters to a stored SQL selection through a new BusinessLogic instance. Neither
 * method keeps state between calls, so they can be called in any order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Data;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product;
using JetBrains.Annotations;
using NLog;
using ServiceLocator = CommonServiceLocator.ServiceLocator;

namespace CYSADEX.ProductWizard
{
    public partial class ProductWizard
	{
		#region Functions
		/// <summary>
		/// Retrieve the set of types related to the passed market, fan principle, silencer category, and orientation
		///</summary>    
		/// 
		public List<ProductWizardSearch_1_Types_with_silencersAndControlUnit> GetTypes(
			int market,
			string fanPrinciple,
			string silencerCategory,
			string orientation)
		{
			// Any exception from building the table, from the backend search or from the row
			// conversion is logged below and then thrown again, so callers still see every
			// failure.
			try
			{

				// Each key is the pair (Oc_p01_o00, Oc_p01_o01) plus the constant "ATU", which
				// every entry shares. Only backend rows whose pair appears here reach the result,
				// so a new option-code combination must be added here before it can show up. Each
				// value gets its own new lists, so variants added under one key never show up
				// under another.
				var dict = new Dictionary<Tuple<string, string, string>, SearchObjectsStructure.SearchOCStructure>()
				{
					{ new Tuple<string, string, string>("01", "00", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("01", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("01", "02", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("01", "03", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("01", "04", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("02", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("02", "02", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("02", "03", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("03", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("04", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("05", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("05", "02", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("07", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("12", "00", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("12", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("12", "03", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("12", "04", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("12", "05", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("13", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("13", "02", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("13", "03", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("13", "04", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("14", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("15", "01", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } },
					{ new Tuple<string, string, string>("15", "02", "ATU"), new SearchObjectsStructure.SearchOCStructure() { CombiSearchInputData = new SearchObjectsStructure.SearchInputData(), UnitVariants = new List<CombiSearchResult_UnitVariantsLegacy>(), ControlComponentVariants = new List<CombiSearchResult_ControlComponentsLegacy>() } }
				};
				// Every entry's input data starts with all ten unit selections set to 1 before the
				// search runs.
				foreach (var a in dict) 
				{ 
					a.Value.CombiSearchInputData.CurrentLocalizationView = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedAirflow = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedPressure = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedSpeed = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedTemperature = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedPower = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedSPL = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedDistance = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedLightIntensity = 1; 
					a.Value.CombiSearchInputData.CurrentSelectedVolume = 1; 
				}

				// The four filters are passed on unchanged, together with the fixed last argument
				// "0".
				var backendSooResult = ProductWizardSearch.GetTypes(market, fanPrinciple, silencerCategory, orientation, "0");

				// Transform query results to be shown in the localized UI
				foreach (var item in backendSooResult)
				{
					// Tuple compares by value, so this newly built key finds the entry seeded
					// above as long as the two codes match exactly, including their leading zeros.
					var dict_key = new Tuple<string, string, string>(item.Oc_p01_o00, item.Oc_p01_o01, "ATU");
					var _keyExists = dict.ContainsKey(dict_key);
					// Example: a row with codes ("01","02") is added under its entry, while a row
					// with ("06","01") has no entry and is dropped with no log or error.
					if (_keyExists == true)
					{
						// Within one key, variants keep the order the backend returned them in,
						// and that order decides which row First() keeps in both grouping passes.
						dict[dict_key].UnitVariants.Add(new CombiSearchResult_UnitVariantsLegacy() { Type = item.Type, Oc_p01_o00 = item.Oc_p01_o00, Oc_p01_o01 = item.Oc_p01_o01, Oc_p02_o01 = item.Oc_p02_o01, Oc_p02_o02 = item.Oc_p02_o02, Oc_p02_o03 = item.Oc_p02_o03, Oc_p04_o01 = item.Oc_p04_o01 });
					}
				}

				// Every unit variant of every dictionary entry goes into this grouping; keys that
				// matched no backend row contribute nothing.
				var x = dict.SelectMany(o => o.Value.UnitVariants.Select(v => new { o.Key, o.Value, Variant = v })).GroupBy(o => new { o.Key.Item1, o.Key.Item2, o.Variant.Type, o.Variant.Oc_p02_o01, o.Variant.Oc_p02_o02, o.Variant.Oc_p02_o03, ControlComponents = string.Join<string>(", ", o.Value.ControlComponentVariants.Select(o2 => o2.Oc_p04_o01)), o.Variant.Vmin, o.Variant.Vmax }).Select(grouping => grouping.First().Variant.ToProduct_1_Types_with_silencersAndControlUnit()).ToList();

				// group for different orientations
				var groups2 = x.GroupBy(result =>
						new
						{
							result.Type,
							result.Oc_p01_o00,
							result.Oc_p01_o01,
							result.Oc_p02_o01,
							result.Oc_p02_o02,
							result.Oc_p02_o03,
							result.Vmin,
							result.Vmax,
							result.Type2,
							result.Oc2_p01_o01,
							result.Oc2_p02_o01,
							result.Oc2_p02_o02,
							result.Oc2_p02_o03,
							result.Oc2_p02_o04

						}
					);

				// Keeping the first row of each group means rows that differ only in
				// Silencer_category or Oc_p04_o01 collapse into one. Example: type "A" with codes
				// ("01","02") and Oc_p04_o01 "X", followed by the same row with "Y", yields only
				// the "X" row.
				var resultList = groups2.Select(resultElement => resultElement.First()).ToList();

				// The list is empty, not null, when no backend row matches a table pair.
				return resultList;
			}
			catch (Exception ex) 
			{
				// The message and the stack trace are written as one log entry.
				PRIRATO.GlobalLogger.Error($"{ex.Message}{Environment.NewLine}{ex.StackTrace}");
				// A bare throw rethrows the original exception with its stack trace unchanged.
				throw;
			}
		}

		/// <summary>
		/// Fetches unit variants through the stored SQL selection
		/// FilteredSQLs.ProductWizardSearch_2_UnitVariants. The result only includes items of type
		/// ProductWizardSearch_2_UnitVariantsLegacy.
		/// </summary>
		public IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> GetUnitVariants(
			string market,
			string silencerCategory,
			string orientation,
			string fanType,
			string fanConfiguration,
			double volumeFlowMin,
			double volumeFlowMax)
		{
			// A new BusinessLogic is created on every call, so no model or connection state is
			// shared between calls.
			var model = new BusinessLogic();

			ProductWizardSearch[] modelContent =
			{
			};

			// The collection returned by Set on the empty array is the source the SQL helper runs
			// against.
			var searchCollection = model.ProductWizardSearch.Set(modelContent);

			// Arguments are bound by position in this order: market, lower flow, upper flow,
			// silencer category, fan type, fan configuration, then 4, so reordering them changes
			// which value fills which slot. OfType silently drops items of any other type, and
			// ToList runs the query before the method returns.
			return DbSetHandler.GetDBDataBasedOnFavoriteSQLs(FilteredSQLs.ProductWizardSearch_2_UnitVariants, searchCollection, market, volumeFlowMin, volumeFlowMax, silencerCategory, fanType, fanConfiguration, 4).OfType<ProductWizardSearch_2_UnitVariantsLegacy>().ToList();
		}
		#endregion

		#region Local class
		/// <summary>
		/// The row type GetTypes returns. The JetBrains annotations keep code analysis from
		/// flagging its members as unused. Every property except Silencer_category and Oc_p04_o01
		/// is part of the second grouping key in GetTypes. Changing that set of properties changes
		/// which rows count as duplicates.
		/// </summary>
		[UsedImplicitly]
		[PublicAPI]
		public class ProductWizardSearch_1_Types_with_silencersAndControlUnit
		{
			public string Type { get; set; }

			/// <summary>
			/// Not part of the grouping key, so when rows merge, the value comes from the first row
			/// kept.
			/// </summary>
			public string Silencer_category { get; set; }

			public string Oc_p01_o00 { get; set; }

			public string Oc_p01_o01 { get; set; }

			public string Oc_p02_o01 { get; set; }

			public string Oc_p02_o02 { get; set; }

			public string Oc_p02_o03 { get; set; }

			/// <summary>
			/// Also left out of the grouping key, so rows that differ only here merge into one.
			/// </summary>
			public string Oc_p04_o01 { get; set; }

			/// <summary>
			/// Vmin and Vmax are in the grouping key, so rows that differ only in these limits stay
			/// separate.
			/// </summary>
			public double Vmin { get; set; }

			public double Vmax { get; set; }

			/// <summary>
			/// Type2 and the Oc2_ codes are in the second grouping key, so rows that differ in any
			/// of them stay separate.
			/// </summary>
			public string Type2 { get; set; }

			public string Oc2_p01_o01 { get; set; }

			public string Oc2_p02_o01 { get; set; }

			public string Oc2_p02_o02 { get; set; }

			public string Oc2_p02_o03 { get; set; }

			public string Oc2_p02_o04 { get; set; }
		}
		#endregion 

    }
}
