/*
 * Keeps a fixed in-code table of series grouped by air outlet type and answers lookups against it.
 * Each entry holds a series name, two GUIDs, order-code part/option references, a number and, for
 * one series, a whole-order-code predicate. Some references filter candidates by signature key.
 * LoadProductsConfigurations reads the table directly. The SingleBySerie overloads match names
 * case-insensitively. GetSeries joins the table with repositories from the service locator to
 * build an ID-to-title map.
 */
using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.OC;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services.Interfaces;
using OrderCodeOptionReference = CYSADEX.Core.Model.OC.OrderCodeOptionReference;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services
{
	public class AirWaterSystemConfigurationHelper : IAirWaterSystemProductConfiguration
	{
		/// <summary>
		/// The table is static, so every instance shares it, and callers receive its lists by
		/// reference.
		/// </summary>
		private static Dictionary<AirOutletType, List<AirWaterSystemConfigurationSettings>> WizardRelevantConfiguration { get; } 
			= new Dictionary<AirOutletType, List<AirWaterSystemConfigurationSettings>>
			{
				{
					AirOutletType.Circular,
					new List<AirWaterSystemConfigurationSettings>
					{
						new AirWaterSystemConfigurationSettings("DID312-2014", Guid.Parse("9EB45161-DF2A-45F7-94B6-02DB542D46AE"), Guid.Parse("C3EC5379-F470-489A-8283-103591B985B5"), new OrderCodeOptionReference[]
							{
								new OrderCodeOptionReference("01", "01", s => !s.SignaturKey.Equals("LR")), 
								new OrderCodeOptionReference ("01", "02"), 
								new OrderCodeOptionReference ("01", "03"),
								new OrderCodeOptionReference ("01", "04", s => !s.SignaturKey.Equals("ML")), 
								new OrderCodeOptionReference ("01", "05", s => !s.SignaturKey.Equals("none")), 
								new OrderCodeOptionReference ("02", "01"),
								new OrderCodeOptionReference ("02", "02", s => s.Parent.Root.GetPart("02").GetOption("01").CurrentPresentation != s.SignaturKey)
							}, 
							5, 
							orderCode => orderCode.GetPart("02").GetOption("01").CurrentPresentation == 
									orderCode.GetPart("02").GetOption("02").CurrentPresentation),
						new AirWaterSystemConfigurationSettings("DID642", Guid.Parse("CCEF8A2A-E7AA-40AE-A42F-59F349FAC591"), Guid.Parse("9B65475B-3779-45BD-B31C-28D76B3A6B2D"), new OrderCodeOptionReference[]
							{
								new OrderCodeOptionReference("01", "01", s => !s.SignaturKey.Equals("none")), 
								new OrderCodeOptionReference ("01", "02"), 
								new OrderCodeOptionReference ("01", "03"),
								new OrderCodeOptionReference ("01", "04", s => !s.SignaturKey.Equals("LL")), 
								new OrderCodeOptionReference ("01", "05", s => !s.SignaturKey.Equals("none")), 
								new OrderCodeOptionReference ("01", "06", s => !s.SignaturKey.Equals("none")), 
								new OrderCodeOptionReference ("02", "01"),
								new OrderCodeOptionReference ("02", "02", s => s.Parent.Root.GetPart("02").GetOption("01").CurrentPresentation != s.SignaturKey),
								new OrderCodeOptionReference ("02", "03", s => !s.SignaturKey.Equals("593")),
								new OrderCodeOptionReference ("03", "01", s => !s.SignaturKey.Equals("1x158")),
								new OrderCodeOptionReference ("04", "01", s => !s.SignaturKey.Equals("none")),
								new OrderCodeOptionReference ("06", "01", s => !s.SignaturKey.Equals("none")),
								new OrderCodeOptionReference ("07", "01", s => !s.SignaturKey.Equals("none"))
							}, 
							6)
					}
				},
				{
					AirOutletType.Standard,
					new List<AirWaterSystemConfigurationSettings>
					{
						new AirWaterSystemConfigurationSettings("DID614-2014", Guid.Parse("CCEF8A2A-E7AA-40AE-A42F-59F349FAC591"), Guid.Parse("9B65475B-3779-45BD-B31C-28D76B3A6B2D"), new OrderCodeOptionReference[]
							{
								new OrderCodeOptionReference("01", "01", s => !s.SignaturKey.Equals("0")),
								new OrderCodeOptionReference ("01", "02"),
								new OrderCodeOptionReference ("01", "03"),
								new OrderCodeOptionReference ("01", "04", s => !s.SignaturKey.Equals("R")),
								new OrderCodeOptionReference ("01", "05", s => !s.SignaturKey.Equals("none")),
								new OrderCodeOptionReference ("02", "01"),
								new OrderCodeOptionReference ("02", "02"),
								new OrderCodeOptionReference ("02", "03", s => !s.SignaturKey.Equals("158"))
							}, 
							5)
					}
				},
				{
					AirOutletType.TangentialSquare,
					new List<AirWaterSystemConfigurationSettings>
					{
						new AirWaterSystemConfigurationSettings("DID-R-2014", Guid.Parse("9EB45161-DF2A-45F7-94B6-02DB542D46AE"), Guid.Parse("C3EC5379-F470-489A-8283-103591B985B5"), new OrderCodeOptionReference[]
							{
								new OrderCodeOptionReference("01", "01", s => !s.SignaturKey.Equals("none")), 
								new OrderCodeOptionReference ("01", "02"), 
								new OrderCodeOptionReference ("01", "03"),
								new OrderCodeOptionReference ("02", "01"),
								new OrderCodeOptionReference ("06", "01", s => !s.SignaturKey.Equals("none"))
							}, 
							3)
					}
				}
			};

		public List<AirWaterSystemConfigurationSettings> LoadProductsConfigurations(AirOutletType airOutletType)
		{
			// An outlet type with no entry gets a new empty list rather than null.
			if(!WizardRelevantConfiguration.ContainsKey(airOutletType))
				return new List<AirWaterSystemConfigurationSettings>();

			// Returns the shared list itself, so adding to it or removing from it changes the
			// table for every caller.
			return WizardRelevantConfiguration[airOutletType];
		}

		public AirWaterSystemConfigurationSettings SingleBySerie(string serie)
		{
			// First throws InvalidOperationException when no series name matches. The int overload
			// returns null only when the ID is unknown.
			return WizardRelevantConfiguration.SelectMany(kvp => kvp.Value).First(v => v.Serie.Equals(serie, StringComparison.InvariantCultureIgnoreCase));
		}

		public AirWaterSystemConfigurationSettings SingleBySerie(int serieId)
		{
			var serieRepo = ServiceLocator.Current.GetInstance<ISerieRepository>();
			// The ID is first resolved to a series record, because the table is keyed by series
			// text and not by ID.
			var serieModel = serieRepo.Where(new EqualCondition(SerieLegacy.Column.SerieID, serieId)).FirstOrDefault();
			if (serieModel == null)
				return null;

			// A series that exists in the repository but is absent from the table makes First
			// throw.
			return WizardRelevantConfiguration.SelectMany(kvp => kvp.Value).First(s => s.Serie.Equals(serieModel.SerieText, StringComparison.InvariantCultureIgnoreCase));
		}

		public Dictionary<int, string> GetSeries(int type, string countryCode)
		{
			var marketArea = SettingsUnitsValues.GetMarketAreaForCountry(countryCode);
			// Nodes are limited to the market area derived from the country code; they provide the
			// titles.
			var nodes = ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetAllByMarketArea(marketArea);
			
			// Keeps repository series whose text matches, ignoring case, a configured series under
			// the outlet type whose integer value equals type.
			var series = ServiceLocator.Current.GetInstance<ISerieRepository>().GetAll().Where(s => WizardRelevantConfiguration.Where(p => (int)p.Key == type).Any(c => c.Value.Any(v => v.Serie.Equals(s.SerieText, StringComparison.InvariantCultureIgnoreCase))))
				.Select(s => (Serie)s)
				.ToList();

			// The join compares SerieText with node.Serie using default string equality, so it is
			// case-sensitive, unlike the filter above. If two nodes match one series, ToDictionary
			// throws on the duplicate SerieID.
			return series.Join(nodes,serie => serie.SerieText,node => node.Serie,(serie,node) => new KeyValuePair<int, string>(serie.SerieID, node.Titel)).ToDictionary(k => k.Key, v => v.Value);
		}
	}
}
