/*
 * Weight lookups for fire damper records, keyed by series and size and optionally by
 * configuration. Exact lookups filter with Where and then accept at most one match: several
 * matches raise a DataException, none yields null, and one yields that record. Range lookups
 * return every record whose height and width fall inside a window around the requested size.
 * GetValue only formats nullable sizes for the exception text.
 */
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class FireDamper_GewichtRepository : BaseRepository<FireDamper_Gewicht>, IFireDamper_GewichtRepository
    {
        public FireDamper_GewichtRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<FireDamper_GewichtLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FireDamper_GewichtLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }


        /// <summary>
        /// Serie, durchmesser, hoehe and breite must each equal the record's column; in the
        /// several-match message each size is shown through GetValue.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySize(string serie, int? durchmesser, int? hoehe, int? breite)
        {
            IEnumerable<FireDamper_Gewicht> records = this.Where(x => x.Serie == serie && x.Durchmesser == durchmesser && x.Hoehe == hoehe && x.Breite == breite);

            if (records.Count() > 1)
                throw new DataException("No Gewicht for " + serie + "  with durchmesser " + GetValue(durchmesser) + " , hoehe " + GetValue(hoehe) + " , breite " + GetValue(breite) + " exists.");
            else if (records.Count() == 0)
                return null;
            else
                return records.First();
        }

        /// <summary>
        /// Bounds are inclusive and can differ on each side: with hoehe 300, rangeMinHeight 50 and
        /// rangeMaxHeight 100, heights 250 to 400 qualify. Width works the same way with its own
        /// two margins, and Durchmesser is not compared.
        /// </summary>
        public IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSize(string serie, int? hoehe, int? breite, int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth)
        {
            return this.Where(x => x.Serie == serie && 
            x.Hoehe >= hoehe - rangeMinHeight && x.Hoehe <= hoehe + rangeMaxHeight && 
            x.Breite >= breite - rangeMinWidht && x.Breite <= breite + rangeMaxWidth);
        }

        /// <summary>
        /// Overload for records sized by diameter: series, durchmesser and the OCOption column,
        /// compared with config, must all match, and height and width are not compared.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int? durchmesser, string config)
        {
            IEnumerable<FireDamper_Gewicht> records = this.Where(x => x.Serie == serie && x.Durchmesser == durchmesser && x.OCOption == config);

            if (records.Count() > 1)
                throw new DataException("No Gewicht for " + serie + " with durchmesser " + GetValue(durchmesser) + " and config " + config + " exists.");
            else if (records.Count() == 0)
                return null;
            else
                return records.First();
        }

        /// <summary>
        /// Same single-match rule for rectangular sizes; height and width are non-nullable here, so
        /// the message formats them directly.
        /// </summary>
        public FireDamper_GewichtLegacy GetWeightBySizeAndConfiguration(string serie, int hoehe, int breite, string config)
        {
            IEnumerable<FireDamper_Gewicht> records = this.Where(x => x.Serie == serie && x.Hoehe == hoehe && x.Breite == breite && x.OCOption == config);

            if (records.Count() > 1)
                throw new DataException(string.Format("No Gewicht for {0} with hoehe {1}, breite {2} and config {3} exists.", serie, hoehe, breite, config));
            else if (records.Count() == 0)
                return null;
            else
                return records.First();
        }

        /// <summary>
        /// Same window search as GetWeightsInRangeOfSize, with OCOption also required to equal
        /// config.
        /// </summary>
        public IEnumerable<FireDamper_GewichtLegacy> GetWeightsInRangeOfSizeAndConfiguration(string serie, int? hoehe, int? breite, 
            int rangeMinHeight, int rangeMaxHeight, int rangeMinWidht, int rangeMaxWidth, string config)
        {
            return this.Where(x => x.Serie == serie && 
            x.Hoehe >= hoehe - rangeMinHeight && x.Hoehe <= hoehe + rangeMaxHeight && 
            x.Breite >= breite - rangeMinWidht && x.Breite <= breite + rangeMaxWidth && 
            x.OCOption == config);
        }

        /// <summary>
        /// Turns null into "is Null" and 250 into "= 250" for the exception messages.
        /// </summary>
        private string GetValue(int? wert)
        {
            if (!wert.HasValue)
                return "is Null";
            else
                return "= " + wert.Value.ToString();
        }
    }
}
