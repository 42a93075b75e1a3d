/*
 * Reads fire damper weight rows. Each method opens a new connection from the base Repository and
 * forwards its arguments in the same order to a static FireDamper_GewichtLegacy method of the same
 * name, with the connection added last; GetAll and Where use the generic GetList loaders. A size
 * is given either as durchmesser or as hoehe and breite, and the range and configuration variants
 * add bounds or a config text on top of that.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireDamper_GewichtRepository : Repository<FireDamper_GewichtLegacy>, IFireDamper_GewichtRepository
    {
        /// <summary>
        /// All three sizes are nullable, so one method covers both shapes: a caller can give
        /// durchmesser and leave hoehe and breite null, or the other way round; the model decides
        /// how nulls are handled.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetWeightBySize(serie, durchmesser, hoehe, breite, connection);
        }
        /// <summary>
        /// The four range bounds are passed by position, so rangeMinHeight, rangeMaxHeight,
        /// rangeMinWidht and rangeMaxWidth must stay in this order to reach the matching model
        /// parameters.
        /// </summary>
        public IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie,
                                                                             int? hoehe,
                                                                             int? breite,
                                                                             int rangeMinHeight,
                                                                             int rangeMaxHeight,
                                                                             int rangeMinWidht,
                                                                             int rangeMaxWidth)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetWeightsInRangeOfSize(serie, hoehe, breite, rangeMinHeight, rangeMaxHeight, rangeMinWidht, rangeMaxWidth, connection);
        }
        /// <summary>
        /// This overload is for the diameter form; because it takes three arguments, it never
        /// competes with the four-argument height and width overload below.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie,
                                                                        int? durchmesser,
                                                                        string config)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetWeightBySizeAndConfiguration(serie, durchmesser, config, connection);
        }
        /// <summary>
        /// Here hoehe and breite are plain int, so this overload cannot be called with a missing
        /// dimension.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie,
                                                                        int hoehe,
                                                                        int breite,
                                                                        string config)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetWeightBySizeAndConfiguration(serie, hoehe, breite, config, connection);
        }
        /// <summary>
        /// Combines the range lookup with a config text, which the model receives after the four
        /// bounds.
        /// </summary>
        public IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie,
                                                                                             int? hoehe,
                                                                                             int? breite,
                                                                                             int rangeMinHeight,
                                                                                             int rangeMaxHeight,
                                                                                             int rangeMinWidht,
                                                                                             int rangeMaxWidth,
                                                                                             string config)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetWeightsInRangeOfSizeAndConfiguration(serie, hoehe, breite, rangeMinHeight, rangeMaxHeight, rangeMinWidht, rangeMaxWidth, config, connection);
        }
        public override IEnumerable<FireDamper_GewichtLegacy> GetAll()
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetList(connection);
        }

        public override IEnumerable<FireDamper_GewichtLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetList(whereCondition, connection);
        }
    }
}
