/*
 * Repository for FireDamper_GewichtLegacy rows, looked up by serie and size, with or without a
 * config string. Durchmesser, hoehe and breite are nullable in the single-row size lookup.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFireDamper_GewichtRepository : IRepository<FireDamper_GewichtLegacy>, IDataLoaderRepository
	{
		FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite);
		/// <summary>
		/// Range queries return sequences and take separate minimum and maximum height and width
		/// bounds next to the nullable hoehe and breite.
		/// </summary>
		IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth);
		FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int? durchmesser, string config);
		FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int hoehe, int breite, string config);
		IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, string config);
	}
}
