/*
 * Repository and data-loader contract for FireDamper_GewichtLegacy weights by serie. Single
 * lookups take a nullable durchmesser or height and width, with or without config. The range
 * methods take min and max height and width bounds and return sequences.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFireDamper_GewichtRepository : IRepository<FireDamper_GewichtLegacy>, IDataLoaderRepository
    {
        FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite);

        /// <summary>
        /// Height and width stay nullable here, next to four non-nullable range bounds.
        /// </summary>
        IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth);

        FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int? durchmesser, string config);

        /// <summary>
        /// This overload takes height and width as plain integers, unlike the nullable durchmesser
        /// overload above.
        /// </summary>
        FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int hoehe, int breite, string config);

        IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, string config);
    }
}
