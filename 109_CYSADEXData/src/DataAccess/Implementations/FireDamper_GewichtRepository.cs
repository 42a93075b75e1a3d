/*
 * Looks up FireDamper_GewichtLegacy rows by serie with a durchmesser or a hoehe and breite,
 * optionally narrowed by a config string or by size range bounds. Each method forwards its
 * arguments in the same order to the static method of the same name on FireDamper_GewichtLegacy
 * and appends a connection from CreateConnection. No filtering happens in this class.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the FireDamper_Gewicht table in the database.
    /// </summary>
    public class FireDamper_GewichtRepository : Repository<FireDamper_GewichtLegacy>, IFireDamper_GewichtRepository
    {
        /// <summary>
        /// Each size argument is nullable and is passed through as given, null included.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite)
        {
            return FireDamper_GewichtLegacy.GetWeightBySize(serie, durchmesser, hoehe, breite, CreateConnection());
        }

        /// <summary>
        /// The four bounds go in this order: height min, height max, width min, width max. Swapping
        /// the height and width bounds still compiles, because all four are int.
        /// </summary>
        public IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth)
        {
            return FireDamper_GewichtLegacy.GetWeightsInRangeOfSize(serie, hoehe, breite, rangeMinHeight, rangeMaxHeight,
                rangeMinWidht, rangeMaxWidth, CreateConnection());
        }

        public FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int? durchmesser, string config)
        {
            return FireDamper_GewichtLegacy.GetWeightBySizeAndConfiguration(serie, durchmesser, config, CreateConnection());
        }

        /// <summary>
        /// This overload takes non-nullable hoehe and breite. A call with a single int size after
        /// serie binds to the durchmesser overload above instead.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int hoehe, int breite, string config)
        {
            return FireDamper_GewichtLegacy.GetWeightBySizeAndConfiguration(serie, hoehe, breite, config, CreateConnection());
        }

        public IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, string config)
        {
            return FireDamper_GewichtLegacy.GetWeightsInRangeOfSizeAndConfiguration(serie, hoehe, breite, rangeMinHeight, rangeMaxHeight,
                rangeMinWidht, rangeMaxWidth, config, CreateConnection());
        }


        public override IEnumerable<FireDamper_GewichtLegacy> GetAll()
        {
            return FireDamper_GewichtLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FireDamper_GewichtLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDamper_GewichtLegacy.GetList(whereCondition, connection);
        }
    }
}
